' Wraps a media data part and uses reflection to reach the zip package part beneath it, in the
' same way as the image part wrapper. The lookup runs once, in the constructor, and the media
' wrapper uses this class to expose the data behind an embedded media element.
Imports System.IO.Packaging
Imports System.Reflection
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.OpenXml.Packaging
	''' <summary>
	''' MediaDataPartのWrapperクラス
	''' </summary>
	Public Class MediaDataPart
		Inherits Wrapper(Of DocumentFormat.OpenXml.Packaging.MediaDataPart)

		Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As DocumentFormat.OpenXml.Packaging.MediaDataPart)
			MyBase.New(document, source)
			' Three cases leave PackagePart as Nothing: the non-public property is missing, its
			' value is Nothing, or its value is a part of another type.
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
