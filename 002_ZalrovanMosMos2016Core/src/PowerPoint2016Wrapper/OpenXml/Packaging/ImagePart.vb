' Wraps an image part and uses reflection to capture the zip package part beneath it, so callers
' can reach the raw package entry. The lookup runs once, in the constructor, and its result stays
' fixed for the object's lifetime.
Imports System.IO.Packaging
Imports System.Reflection
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.OpenXml.Packaging
	''' <summary>
	''' ImagePartのWrapperクラス
	''' </summary>
	Public Class ImagePart
		Inherits Wrapper(Of DocumentFormat.OpenXml.Packaging.ImagePart)

		''' <summary>
		''' コンストラクタ
		''' </summary>
		Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As DocumentFormat.OpenXml.Packaging.ImagePart)
			MyBase.New(document, source)
			' PackagePart is looked up as a non-public instance property of the runtime type. If
			' the property is absent, yields Nothing, or holds a part that is not a
			' ZipPackagePart, the PackagePart property stays Nothing.
			Dim propertyInfo As PropertyInfo = source.GetType().GetProperty("PackagePart", BindingFlags.Instance Or BindingFlags.NonPublic)
			If propertyInfo IsNot Nothing Then
				Dim obj As Object = propertyInfo.GetValue(source)
				If obj IsNot Nothing Then
					If TypeOf obj Is ZipPackagePart Then
						_packagePart = TryCast(obj, ZipPackagePart)
					End If
				End If
			End If
		End Sub

		''' <summary>
		''' パッケージとコンテンツタイプで指定されたパーツを表します。
		''' </summary>
		Private ReadOnly _packagePart As ZipPackagePart

		''' <summary>
		''' パッケージとコンテンツタイプで指定されたパーツを取得します。
		''' </summary>
		''' <value>パッケージとコンテンツタイプで指定されたパーツ</value>
		Public ReadOnly Property PackagePart As ZipPackagePart
			Get
				Return _packagePart
			End Get
		End Property
	End Class
End Namespace
