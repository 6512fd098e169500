' Wraps a comment's extension list as a list of extension wrappers, one per extension child, added
' in document order when constructed. Children of other kinds are skipped, and later changes to
' the element are not reflected.
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    Public Class CommentExtensionList
        Inherits ListWrapper(Of DocumentFormat.OpenXml.Presentation.CommentExtensionList, CommentExtension)
        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.CommentExtensionList)
            MyBase.New(document, source)
            For Each extension As DocumentFormat.OpenXml.Presentation.CommentExtension In source.Elements(Of DocumentFormat.OpenXml.Presentation.CommentExtension)
                Me.Add(New CommentExtension(document, extension))
            Next
        End Sub

    End Class
End Namespace
