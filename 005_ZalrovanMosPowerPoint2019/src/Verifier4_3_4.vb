' Passes when the slide with the title constant still exists in the work presentation, has a
' layout with the same name as the answer slide's layout, and has the same number of entries in
' its shape tree.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_3_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "お問い合わせは　0120-123-XXXXBP生命保険株式会社"
    Protected Overrides Function VerifyInner() As Boolean
        Dim wSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        '削除されている場合
        If wSlide Is Nothing Then
            Return False
        End If

        Dim aSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        '同じスライドレイアウト（既存のレイアウト：タイトルスライド）でない場合
        If aSlide.SlideLayout.Name.Equals(wSlide.SlideLayout.Name) = False Then
            Return False
        End If

        '図形の数が一致しない場合
        If wSlide.ShapeTree.Count <> aSlide.ShapeTree.Count Then
            Return False
        End If

        Return True

    End Function
End Class
