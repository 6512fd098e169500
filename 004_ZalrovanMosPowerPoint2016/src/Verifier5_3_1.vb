' Checks that a slide found by title has the same Show setting, which controls whether the slide
' is hidden, as in the answer presentation.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Public Class Verifier5_3_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "ワインの定義"

    Protected Overrides Function VerifyInner() As Boolean
        '  見出しが選択されているスライドを指定し、見出しに設定されている内容を比較
        Dim workMeanSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        Dim answerMeanSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        '  非表示スライドかを確認します。

        If workMeanSlide Is Nothing OrElse workMeanSlide.Show <> answerMeanSlide.Show Then
            Return False
        End If

        Return True

    End Function

End Class
