Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
''' <summary>
''' OpenXML読込み元アプリケーション対応抽象クラス
''' </summary>
Public MustInherit Class OpenXmlDocument
	Implements IDisposable

	''' <summary>開いているドキュメント</summary>
	Protected ReadOnly _document As OpenXmlPackage
	Public Overridable ReadOnly Property Document As OpenXmlPackage
		Get
			Return _document
		End Get
	End Property

	''' <summary>
	''' 対象ドキュメントを指定して初期化
	''' </summary>
	Public Sub New(file As FileInfo)
		' Open runs from this base constructor, before any derived-class fields are
		' initialized, so overrides must rely only on the file argument.
		_document = Open(file)
	End Sub

	''' <summary>
	''' Open対応メソッドの定義
	''' </summary>
	Protected MustOverride Function Open(file As FileInfo) As OpenXmlPackage

	''' <summary>
	''' 正常終了
	''' </summary>
	Public Sub Close()
		Me._document.Close()
	End Sub
	''' <summary>
	''' OpenXmlSimpleType値存在比較
	''' </summary>
	''' <typeparam name="T">OpenXmlSimpleType派生クラス</typeparam>
	''' <param name="arg0">比較項目０</param>
	''' <param name="arg1">比較項目１</param>
	Protected Friend Shared Function IsSameVal_OpenXmlSimpleType(Of T As OpenXmlSimpleType)(ByVal arg0 As T, ByVal arg1 As T) As Boolean
		' Both missing counts as a match, and only one missing counts as a mismatch.
		If arg0 Is Nothing AndAlso arg1 Is Nothing Then
			Return True
		End If
		If arg0 Is Nothing OrElse arg1 Is Nothing Then
			Return False
		End If
		' Two items with no value count as equal. If only one has a value, the text comparison
		' below decides.
		If Not arg0.HasValue AndAlso Not arg1.HasValue Then
			Return True
		End If
		Return arg0.InnerText = arg1.InnerText
	End Function
	''' <summary>
	''' OpenXmlSimpleType値存在比較（数値タイプ用）
	''' </summary>
	''' <typeparam name="T">OpenXmlSimpleType派生クラス</typeparam>
	''' <param name="arg0">比較項目０</param>
	''' <param name="arg1">比較項目１</param>
	''' <param name="permissibleRange">arg1に対して許可する数値幅</param>
	''' <returns>arg0とarg1が一致する場合または、arg0の値がarg1±permissibleRangeの範囲内の場合</returns>
	Protected Friend Shared Function IsSameVal_OpenXmlSimpleType(Of T As OpenXmlSimpleType)(ByVal arg0 As T, ByVal arg1 As T, ByVal permissibleRange As Double) As Boolean
		If arg0 Is Nothing AndAlso arg1 Is Nothing Then
			Return True
		End If
		If arg0 Is Nothing OrElse arg1 Is Nothing Then
			Return False
		End If
		If Not arg0.HasValue AndAlso Not arg1.HasValue Then
			Return True
		End If
		Dim isSameVal As Boolean = arg0.InnerText = arg1.InnerText
		Dim arg0_int As Double
		' If either text is not a number, the tolerance is ignored and only an exact text
		' match counts.
		If Not Double.TryParse(arg0.InnerText, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, arg0_int) Then
			Return isSameVal
		End If
		Dim arg1_int As Double
		If Not Double.TryParse(arg1.InnerText, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, arg1_int) Then
			Return isSameVal
		End If
		' Both bounds are inclusive: with arg1 = 100 and permissibleRange = 5, arg0 from 95
		' through 105 matches.
		Return (arg1_int - permissibleRange <= arg0_int AndAlso Not arg0_int > arg1_int + permissibleRange)
	End Function

#Region "IDisposable Support"
	Private disposedValue As Boolean ' 重複する呼び出しを検出するには

	' IDisposable
	Protected Overridable Sub Dispose(disposing As Boolean)
		If Not Me.disposedValue Then
			If disposing Then
				If Me._document IsNot Nothing Then
					Me._document.Dispose()
				End If
			End If
		End If
		' Set on every call, so any later Dispose call does nothing.
		Me.disposedValue = True
	End Sub

	' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
	Public Sub Dispose() Implements IDisposable.Dispose
		' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region

End Class
