' Wraps the application-level non-visual drawing properties of a shape. If an extension list child
' exists, it is wrapped once in the constructor so its extensions can be reached.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
	''' <summary>
	''' ApplicationNonVisualDrawingPropertiesのWrapperクラス
	''' </summary>
	Public Class ApplicationNonVisualDrawingProperties
		Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.ApplicationNonVisualDrawingProperties)

		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Presentation.ApplicationNonVisualDrawingProperties)
			MyBase.New(document, source)

			' Only the first extension list child is wrapped. The Count check leaves ExtensionList
			' as Nothing when there is no list.
			If 0 < source.Elements(Of DocumentFormat.OpenXml.Presentation.ApplicationNonVisualDrawingPropertiesExtensionList)().Count() Then
				_extensionList = New ApplicationNonVisualDrawingPropertiesExtensionList(document, source.Elements(Of DocumentFormat.OpenXml.Presentation.ApplicationNonVisualDrawingPropertiesExtensionList)().FirstOrDefault())
			End If
		End Sub

		Private ReadOnly _extensionList As ApplicationNonVisualDrawingPropertiesExtensionList

		Public ReadOnly Property ExtensionList As ApplicationNonVisualDrawingPropertiesExtensionList
			Get
				Return _extensionList
			End Get
		End Property
	End Class
End Namespace
