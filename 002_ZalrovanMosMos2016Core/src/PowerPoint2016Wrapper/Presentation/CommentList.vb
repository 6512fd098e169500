' Builds the comment wrappers for one slide by following the slide to its comments part and that
' part's comment list. If any link in that chain is missing, the list stays empty and Source stays
' Nothing. Otherwise Source is set to the comment list and each child is wrapped in order.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
    Public Class CommentList
        Inherits ListWrapper(Of DocumentFormat.OpenXml.Presentation.CommentList, Comment)
        Public Sub New(ByVal document As PresentationDocument, ByVal slide As Slide)
            MyBase.New(document, Nothing)
            _slide = slide
            If slide.Source.SlidePart Is Nothing Then
                Exit Sub
            End If
            If slide.Source.SlidePart.SlideCommentsPart Is Nothing Then
                Exit Sub
            End If
            If slide.Source.SlidePart.SlideCommentsPart.CommentList Is Nothing Then
                Exit Sub
            End If
            Source = slide.Source.SlidePart.SlideCommentsPart.CommentList
            Initialize(document, slide)
        End Sub

        Private ReadOnly _slide As Slide
        Private Sub Initialize(ByVal document As PresentationDocument, ByVal slide As Slide)
            If Source Is Nothing Then
                Exit Sub
            End If

            For Each item As DocumentFormat.OpenXml.OpenXmlElement In Source
                ' Every child is cast directly, so a child that is not a comment element throws an
                ' InvalidCastException instead of being skipped.
                Dim comment As DocumentFormat.OpenXml.Presentation.Comment = DirectCast(item, DocumentFormat.OpenXml.Presentation.Comment)
                Me.Add(New Comment(document, comment))
            Next
        End Sub
    End Class
End Namespace
