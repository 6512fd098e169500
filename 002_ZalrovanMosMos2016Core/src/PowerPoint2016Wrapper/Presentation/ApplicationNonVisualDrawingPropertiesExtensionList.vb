Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
	''' <summary>
	''' ApplicationNonVisualDrawingPropertiesExtensionListのWrapperクラス
	''' </summary>
	Public Class ApplicationNonVisualDrawingPropertiesExtensionList
		Inherits ListWrapper(Of DocumentFormat.OpenXml.Presentation.ApplicationNonVisualDrawingPropertiesExtensionList, ApplicationNonVisualDrawingPropertiesExtension)

		''' <summary>
		''' Takes the presentation package and the extension-list element, and passes the same
		''' package on to every child wrapper it creates, so the list and its items refer to one
		''' document.
		''' </summary>
		Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Presentation.ApplicationNonVisualDrawingPropertiesExtensionList)
			' Visual Basic requires MyBase.New to be the first statement, so the base wrapper
			' receives the document and source before any Add call below.
			MyBase.New(document, source)

			' Each extension child is wrapped and added in document order. An empty list gives an
			' empty wrapper.
			If 0 < source.Elements(Of DocumentFormat.OpenXml.Presentation.ApplicationNonVisualDrawingPropertiesExtension)().Count() Then
				' ApplicationNonVisualDrawingPropertiesExtension
				For Each s In source.Elements(Of DocumentFormat.OpenXml.Presentation.ApplicationNonVisualDrawingPropertiesExtension)()
					' Add is inherited from ListWrapper; a source holding three extension elements
					' leads to three calls here, one new wrapper per element.
					Add(New ApplicationNonVisualDrawingPropertiesExtension(document, s))
				Next
			End If
		End Sub
	End Class
End Namespace
