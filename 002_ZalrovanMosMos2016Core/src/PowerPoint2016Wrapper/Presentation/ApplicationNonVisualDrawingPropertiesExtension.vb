' Wraps one extension entry and stores its Uri. When the entry carries an embedded media element,
' it also stores a P14.Media wrapper, which resolves that media's data part. Both are captured
' once, in the constructor.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
	''' <summary>
	''' ApplicationNonVisualDrawingPropertiesExtensionのWrapperクラス
	''' </summary>
	Public Class ApplicationNonVisualDrawingPropertiesExtension
		Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.ApplicationNonVisualDrawingPropertiesExtension)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Presentation.ApplicationNonVisualDrawingPropertiesExtension)
			MyBase.New(document, source)

			' Uri
			If source.Uri IsNot Nothing Then
				_uri = source.Uri.Value
			End If

			' If there are several media children, only the first is wrapped. With none, Media
			' stays Nothing.
			If 0 < source.Elements(Of DocumentFormat.OpenXml.Office2010.PowerPoint.Media)().Count() Then
				_media = New P14.Media(document, source.Elements(Of DocumentFormat.OpenXml.Office2010.PowerPoint.Media)().FirstOrDefault())
			End If
		End Sub

		Private ReadOnly _uri As String

		Public ReadOnly Property Uri As String
			Get
				Return _uri
			End Get
		End Property

		Private ReadOnly _media As P14.Media

		Public ReadOnly Property Media As P14.Media
			Get
				Return _media
			End Get
		End Property
	End Class
End Namespace
