' Passes when, on the slide titled MeanSlideTitle, at least one comment whose text is exactly
' MeanText is threaded as a reply to a comment containing ParentText. Each candidate reply is
' matched against one parent comment. The match compares the author id and index in the reply's
' threading parent identifier with the parent's own.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core

''' <summary>3-5-5 返信したコメントのスレッドの親コメントは「グラフを作成する」である。</summary>
Public Class Verifier3_5_5
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "人気スポットBest3"
    Private Const ParentText As String = "グラフを作成する"
    Private Const MeanText As String = "作成しました"

    Protected Overrides Function VerifyInner() As Boolean

        Dim slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ' A missing slide, a missing comment list or an empty one fails at once.
        If slide Is Nothing OrElse slide.CommentList Is Nothing OrElse slide.CommentList.Count = 0 Then
            Return False
        End If

        Dim ret = False
        For Each meanComment In slide.CommentList

            If meanComment.Text Is Nothing Then
                Continue For
            ElseIf Not MeanText.Equals(meanComment.Text.Text) Then
                Continue For
            End If

            ' The search runs over the whole comment list, so when several comments contain
            ' ParentText only the first is compared against the reply.
            Dim parentComment = slide.CommentList.FirstOrDefault(
                Function(c)
                    Return Not c.Text Is Nothing AndAlso c.Text.Text.Contains(ParentText)
                End Function)

            If parentComment Is Nothing Then
                Continue For
            ElseIf meanComment.CommentExtensionList Is Nothing Then
                Continue For
            End If

            ' Only the first extension of the reply is read for threading information.
            Dim commentExtension = meanComment.CommentExtensionList.First()
            Dim threadingInfo = commentExtension.ThreadingInfo
            If threadingInfo Is Nothing Then
                Continue For
            End If

            Dim parentCommentIdt = threadingInfo.ParentCommentIdentifier
            If parentCommentIdt Is Nothing Then
                Continue For
            ElseIf Not parentComment.AuthorId = parentCommentIdt.AuthorId Then
                Continue For
            ElseIf Not parentComment.Index = parentCommentIdt.Index Then
                Continue For
            End If

            ' Once set, ret is never reset, so one matching reply is enough even if later comments
            ' fail the checks.
            ret = True
        Next

        Return ret

    End Function


End Class
