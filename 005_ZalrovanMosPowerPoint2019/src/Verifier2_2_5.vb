' Compares the comments on the slide titled MeanTitleText between the work and answer documents.
' Both comment lists must have the same count. The first comment on each side must then match in X
' position, Y position and text. A missing work slide returns False.
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.[Drawing]
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports P = DocumentFormat.OpenXml.Presentation

Public Class Verifier2_2_5
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanTitleText = "過去5年間の受診状況"
    Protected Overrides Function VerifyInner() As Boolean
        Dim w_targetSlide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If w_targetSlide Is Nothing Then
            Return False
        End If
        Dim a_targetSlide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' The counts are checked before any comment is read, so a missing or extra comment fails
        ' without comparing positions.
        If w_targetSlide.CommentList.Count <> a_targetSlide.CommentList.Count Then
            Return False
        End If

        Dim w_comment = w_targetSlide.CommentList.FirstOrDefault()
        Dim a_comment = a_targetSlide.CommentList.FirstOrDefault()
        ' Positions are compared exactly, so a comment moved by any amount on either axis fails.
        If w_comment.Position.X <> a_comment.Position.X Then
            Return False
        End If
        If w_comment.Position.Y <> a_comment.Position.Y Then
            Return False
        End If
        ' String.Equals is ordinal and case-sensitive, so the text must match character for
        ' character.
        If Not String.Equals(w_comment.Text.Text, a_comment.Text.Text) Then
            Return False
        End If

        Return True
    End Function

End Class
