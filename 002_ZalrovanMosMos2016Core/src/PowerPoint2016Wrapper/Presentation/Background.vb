' Wraps a slide background and builds wrappers in the constructor for its background properties
' child and its background style reference child, each only when present.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
	''' <summary>
	''' BackgroundのWrapperクラス
	''' </summary>
	Public Class Background
		Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.Background)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Presentation.Background)
			MyBase.New(document, source)

			' BackgroundProperties
			If source.BackgroundProperties IsNot Nothing Then
				_backgroundProperties = New BackgroundProperties(document, source.BackgroundProperties)
			End If

			' BackgroundStyleReference
			If source.BackgroundStyleReference IsNot Nothing Then
				_backgroundStyleReference = New BackgroundStyleReference(document, source.BackgroundStyleReference)
			End If
		End Sub

		Private ReadOnly _backgroundProperties As BackgroundProperties

		Public ReadOnly Property BackgroundProperties As BackgroundProperties
			Get
				Return _backgroundProperties
			End Get
		End Property

		Private ReadOnly _backgroundStyleReference As BackgroundStyleReference

		Public ReadOnly Property BackgroundStyleReference As BackgroundStyleReference
			Get
				Return _backgroundStyleReference
			End Get
		End Property
	End Class
End Namespace
