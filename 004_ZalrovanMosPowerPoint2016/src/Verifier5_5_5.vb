' Checks that the titled slide has as many comments as the answer slide and that the first
' comment's text matches exactly. It also checks that comment markers are hidden in the recorded
' application status. Both overrides run the same steps in the same order. VerifyInner reads the
' status from WorkOfficeManager.LastStatus. VerifyRealInner instead takes the entry stored for
' this task's project row in the current RealTestContent.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier5_5_5
    Inherits AbstractPresentationDocumentVerifier
    Const MeanTitleText As String = "今回のお勧め物件"

    Protected Overrides Function VerifyInner() As Boolean
        'コメントを１つ入力し、コメントマーカーを表示せずに表示

        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        'コメントが指定個所にある
        If workSlide Is Nothing OrElse workSlide.CommentList.Count <> answerSlide.CommentList.Count Then
            Return False
        End If
        'コメントの内容が正しい
        Dim workComment As Comment = workSlide.CommentList.FirstOrDefault
        Dim answerComment As Comment = answerSlide.CommentList.FirstOrDefault
        ' Shared String.Equals is ordinal and case-sensitive, and it returns True when both texts
        ' are Nothing.
        If String.Equals(workComment.Text.Text, answerComment.Text.Text) = False Then
            Return False
        End If

        'コメントマーカーを表示しない
        Dim workLastStatus = WorkOfficeManager.LastStatus
        ' Only msoFalse passes; msoTrue or any other tri-state value fails.
        If workLastStatus.DisplayComments <> Mos2016.Core.PowerPoint16Manager.MsoTriState.msoFalse Then
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' Repeats VerifyInner's comment checks, but takes the display status from the per-project
    ''' statuses of the current test content.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        'コメントを１つ入力し、コメントマーカーを表示せずに表示

        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        'コメントが指定個所にある
        If workSlide Is Nothing OrElse workSlide.CommentList.Count <> answerSlide.CommentList.Count Then
            Return False
        End If
        'コメントの内容が正しい
        Dim workComment As Comment = workSlide.CommentList.FirstOrDefault
        Dim answerComment As Comment = answerSlide.CommentList.FirstOrDefault
        If String.Equals(workComment.Text.Text, answerComment.Text.Text) = False Then
            Return False
        End If

        'コメントマーカーを表示しない
        Dim realTestContent = DirectCast(TestManager.Instance.CurrentTestContent, RealTestContent)
        ' The stored status is cast to the PowerPoint status type. A Nothing entry fails on the
        ' next line instead of being read.
        Dim workLastStatus = DirectCast(realTestContent.LastStatuses(TaskRow.ProjectRow), PowerPoint16Manager.PowerPoint16Status)
        If workLastStatus Is Nothing Then
            Return False
        End If
        If workLastStatus.DisplayComments <> Mos2016.Core.PowerPoint16Manager.MsoTriState.msoFalse Then
            Return False
        End If


        Return True
    End Function

End Class
