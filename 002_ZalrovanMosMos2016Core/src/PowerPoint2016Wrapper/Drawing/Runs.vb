' Collects the runs of one paragraph into a list of Run wrappers, filled once when the list is
' constructed.
Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    Public Class Runs
        Inherits VirtualListWrapper(Of Run)

        Private ReadOnly _paragraph As Paragraph

        Public Sub New(ByVal document As PresentationDocument, paragraph As Paragraph)
            MyBase.New(document)
            _paragraph = paragraph
            Initialize(paragraph)
        End Sub

        Private Sub Initialize(paragraph As Paragraph)
            ' Elements(Of Run) yields only direct a:r children in document order, so line breaks
            ' and fields in the paragraph are not included. Later changes to the paragraph are not
            ' reflected.
            For Each r As OpenXmlDrawing.Run In paragraph.Source.Elements(Of OpenXmlDrawing.Run)()
                Add(New Run(Document, r))
            Next
        End Sub

    End Class
End Namespace
