' Checks that the first run of the first paragraph in the shape at index 1, on the slide titled
' SlideTitle, has the same character spacing and font size as the corresponding run in the answer
' document.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation


''' <summary>
'''4.3.1
'''「参考資料2　＜お手続きの流れ＞」のスライドにある図形の最初の文字列の文字間隔とフォントサイズが正解と一致することを検査する。
'''</summary>
Public Class Verifier4_3_1
    Inherits AbstractPresentationDocumentVerifier

    Const SlideTitle As String = "参考資料2　＜お手続きの流れ＞"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(SlideTitle)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(SlideTitle)

        Dim workShape As Presentation.Shape = workSlide.ShapeTree.Item(1)
        Dim answerShape As Presentation.Shape = answerSlide.ShapeTree.Item(1)

        ' Only the first run is compared, so later runs in the shape may differ without failing
        ' the check.
        Dim workRun As Drawing.Run = workShape.TextBody.Paragraphs.FirstOrDefault.Runs.FirstOrDefault
        Dim answerRun As Drawing.Run = answerShape.TextBody.Paragraphs.FirstOrDefault.Runs.FirstOrDefault

        If workRun.RunProperties.Spacing <> answerRun.RunProperties.Spacing Then
            Return False
        End If

        If workRun.RunProperties.FontSize <> answerRun.RunProperties.FontSize Then
            Return False
        End If

        Return True

    End Function
End Class
