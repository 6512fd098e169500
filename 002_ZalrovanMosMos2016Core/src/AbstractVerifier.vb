''' <summary>
''' 採点基幹クラス。作成ファイルと解答ファイルを開き、派生クラスの採点処理を呼び出します。
''' </summary>
Public MustInherit Class AbstractVerifier

#Region "フィールド"
    ''' <summary>作成ファイルの OpenXmlDocument</summary>
    Protected _workDocument As OpenXmlDocument
    ''' <summary>解答ファイルの OpenXmlDocument</summary>
    Protected _answerDocument As OpenXmlDocument
    ''' <summary>作成ファイルのドキュメント(OLEサーバー対応)</summary>
    Protected _workOfficeDocument As ClosedXML.Excel.XLWorkbook
    ''' <summary>解答ファイルのドキュメント(OLEサーバー対応)</summary>
    Protected _answerOfficeDocument As ClosedXML.Excel.XLWorkbook
    ''' <summary>サブファイルの OpenXmlDocument</summary>
    Protected _workSubDocuments As Dictionary(Of System.IO.FileInfo, OpenXmlDocument)
    ''' <summary>サブファイルのドキュメント(OLEサーバー対応)</summary>
    Protected _workSubOfficeDocuments As Dictionary(Of System.IO.FileInfo, ClosedXML.Excel.XLWorkbook)

    Private _taskRow As MosDataSet.TaskRow
    Private _workOfficeManager As AbstractOfficeManager
#End Region

#Region "コンストラクタ"
    Protected Sub New()
    End Sub
#End Region

#Region "OX"
    ''' <summary>
    ''' OpenXmlドキュメントを開く
    ''' </summary>
    Protected MustOverride Function OpenOpenXmlDocument(ByVal file As System.IO.FileInfo) As OpenXmlDocument

    ''' <summary>
    ''' OLEサーバーに対応した形式のドキュメントを開く（対応しない場合は Nothing）
    ''' </summary>
    Protected MustOverride Function OpenOfficeDocument(ByVal file As System.IO.FileInfo) As ClosedXML.Excel.XLWorkbook
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' 解答用ドキュメント。IsSuccess が FileUtility.GetAnswerFileInfo のファイルから開いたもの
    ''' </summary>
    Protected ReadOnly Property AnswerDocumentForPractice As OpenXmlDocument
        Get
            Return _answerDocument
        End Get
    End Property

    ''' <summary>
    ''' 作成ファイルの拡張子に対応するマネージャー
    ''' </summary>
    Protected ReadOnly Property WorkOfficeManager As AbstractOfficeManager
        Get
            Return _workOfficeManager
        End Get
    End Property

    ''' <summary>
    ''' 採点中のタスク
    ''' </summary>
    Protected ReadOnly Property TaskRow As MosDataSet.TaskRow
        Get
            Return _taskRow
        End Get
    End Property
#End Region

#Region "採点"
    ''' <summary>
    ''' 作成ファイルを解答ファイルと比べて採点します。開いたドキュメントは採点後に閉じます。
    ''' 採点中の例外は呼び出し元へそのまま返します。
    ''' </summary>
    ''' <param name="task">採点するタスク</param>
    ''' <param name="file">作成ファイル</param>
    ''' <param name="subFiles">サブファイル</param>
    ''' <param name="mode">本番モードでは VerifyRealInner、練習モードでは VerifyInner で採点します</param>
    ''' <returns>採点処理と VerifyInnerMistake がともに True の場合、True</returns>
    Public Function IsSuccess(ByVal task As MosDataSet.TaskRow, ByVal file As System.IO.FileInfo, ByVal subFiles As List(Of System.IO.FileInfo), ByVal mode As TestMode) As Boolean
        _taskRow = task
        _workOfficeManager = OfficeManagerFactory.GetManagerByFileExtension(file.Extension)
        Dim answerFile As System.IO.FileInfo = FileUtility.GetAnswerFileInfo(task)
        _workSubDocuments = New Dictionary(Of System.IO.FileInfo, OpenXmlDocument)
        _workSubOfficeDocuments = New Dictionary(Of System.IO.FileInfo, ClosedXML.Excel.XLWorkbook)
        Try
            _workDocument = OpenOpenXmlDocument(file)
            _workOfficeDocument = OpenOfficeDocument(file)
            ' With neither the next task's question file nor the project's "f" file, the answer
            ' documents stay Nothing.
            If answerFile IsNot Nothing Then
                _answerDocument = OpenOpenXmlDocument(answerFile)
                _answerOfficeDocument = OpenOfficeDocument(answerFile)
            End If
            For Each subFile As System.IO.FileInfo In subFiles
                ' OpenOpenXmlDocument opens only the work file's own kind of package, so a sub file
                ' of another kind (a .csv beside a workbook, a .docx beside a deck) gets no
                ' OpenXmlDocument. OpenOfficeDocument sorts out its kinds itself.
                If String.Equals(subFile.Extension, file.Extension, StringComparison.OrdinalIgnoreCase) Then
                    _workSubDocuments.Add(subFile, OpenOpenXmlDocument(subFile))
                End If
                _workSubOfficeDocuments.Add(subFile, OpenOfficeDocument(subFile))
            Next

            Dim result As Boolean = If(mode = TestMode.Real, VerifyRealInner(), VerifyInner())
            Return result AndAlso VerifyInnerMistake()
        Finally
            Dim documents As New List(Of IDisposable) From {_workDocument, _workOfficeDocument, _answerDocument, _answerOfficeDocument}
            documents.AddRange(_workSubDocuments.Values)
            documents.AddRange(_workSubOfficeDocuments.Values)
            For Each document As IDisposable In documents
                If document IsNot Nothing Then document.Dispose()
            Next
        End Try
    End Function

    ''' <summary>
    ''' 採点処理（練習モード）
    ''' </summary>
    Protected MustOverride Function VerifyInner() As Boolean

    ''' <summary>
    ''' 採点処理（本番モード）。既定では VerifyInner と同じです。
    ''' </summary>
    Protected Overridable Function VerifyRealInner() As Boolean
        Return VerifyInner()
    End Function

    ''' <summary>
    ''' よくある間違いがないかの確認。採点結果との AND を取ります。既定では True です。
    ''' </summary>
    Protected Overridable Function VerifyInnerMistake() As Boolean
        Return True
    End Function
#End Region

#Region "比較"
    ''' <summary>
    ''' OpenXmlSimpleType値存在比較（OpenXmlDocument と同じ比較）
    ''' </summary>
    Protected Function IsSameVal_OpenXmlSimpleType(Of T As DocumentFormat.OpenXml.OpenXmlSimpleType)(ByVal arg0 As T, ByVal arg1 As T) As Boolean
        Return OpenXmlDocument.IsSameVal_OpenXmlSimpleType(arg0, arg1)
    End Function

    ''' <summary>
    ''' OpenXmlSimpleType値存在比較（数値タイプ用、OpenXmlDocument と同じ比較）
    ''' </summary>
    ''' <param name="permissibleRange">arg1に対して許可する数値幅</param>
    Protected Function IsSameVal_OpenXmlSimpleType(Of T As DocumentFormat.OpenXml.OpenXmlSimpleType)(ByVal arg0 As T, ByVal arg1 As T, ByVal permissibleRange As Double) As Boolean
        Return OpenXmlDocument.IsSameVal_OpenXmlSimpleType(arg0, arg1, permissibleRange)
    End Function

    ''' <summary>
    ''' OpenXmlLeafElement値存在比較。両方無い場合は一致、片方のみの場合は不一致、
    ''' 両方ある場合は属性とテキストを比べます。
    ''' </summary>
    Protected Function IsSameVal_OpenXmlLeafElement(Of T As DocumentFormat.OpenXml.OpenXmlLeafElement)(ByVal arg0 As T, ByVal arg1 As T) As Boolean
        If arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return arg0 Is Nothing AndAlso arg1 Is Nothing
        End If
        ' Attributes are matched by namespace, name and value, in document order.
        Dim attributeText = Function(element As T) String.Join(" ", element.GetAttributes().Select(Function(a) $"{a.NamespaceUri}:{a.LocalName}={a.Value}"))
        Return attributeText(arg0) = attributeText(arg1) AndAlso arg0.InnerText = arg1.InnerText
    End Function

    ''' <summary>
    ''' 要素２つのいずれかのみが存在している場合は、Ｔ
    ''' </summary>
    Protected Function IsExistEither(Of T)(ByVal a As T, ByVal b As T) As Boolean
        Return (a Is Nothing) Xor (b Is Nothing)
    End Function
#End Region

End Class
