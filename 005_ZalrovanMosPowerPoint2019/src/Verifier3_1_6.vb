' Checks that the slide found by the centered title MeanSlideTitle holds a reply comment whose
' text is exactly MeanText. Its threading info must point to the first comment whose text contains
' ParentText. Each comment is tried in turn, and the link is confirmed by comparing the parent
' identifier's AuthorId and Index with that comment's AuthorId and Index.
Imports Zalrovan.Mos.Mos2016.Core
Imports DocumentFormat.OpenXml

Public Class Verifier3_1_6
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "京都観光案内"

    Private Const ParentText As String = "表があるスライドにグラフを作成してください"
    Private Const MeanText As String = "作成しました"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide = WorkDocument.Slides.GetByCenteredTitle(MeanSlideTitle)

        If workSlide Is Nothing Then Return False

        ' With no comments there can be no reply, so the check fails.
        If workSlide.CommentList Is Nothing OrElse workSlide.CommentList.Count = 0 Then Return False

        Dim result = False

        For Each workComment In workSlide.CommentList

            If workComment.Text Is Nothing Then Continue For

            If MeanText.Equals(workComment.Text.Text) = False Then Continue For

            ' Only the first comment containing ParentText is used as the parent, even if several
            ' comments contain it.
            Dim parentComment = workSlide.CommentList.FirstOrDefault(Function(c) c.Text IsNot Nothing AndAlso c.Text.Text.Contains(ParentText))

            If parentComment Is Nothing Then Continue For

            Dim commentExtensionList = workComment.CommentExtensionList

            If commentExtensionList Is Nothing Then Continue For

            ' Threading info is read only from the first extension in the list.
            Dim commentExtension = commentExtensionList.First()

            Dim threadingInfo = commentExtension.ThreadingInfo

            If threadingInfo Is Nothing Then Continue For

            Dim parentCommentIdentifier = threadingInfo.ParentCommentIdentifier

            If parentCommentIdentifier Is Nothing Then Continue For

            If parentComment.AuthorId <> parentCommentIdentifier.AuthorId Then Continue For
            If parentComment.Index <> parentCommentIdentifier.Index Then Continue For

            ' The loop does not stop on a match, and result stays True once any reply qualifies.
            result = True

        Next

        Return result

    End Function

End Class
