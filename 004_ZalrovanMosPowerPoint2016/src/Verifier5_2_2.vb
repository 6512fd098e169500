' Checks that a named placeholder on a slide found by title has the same number of text columns as
' in the answer presentation.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports DocumentFormat.OpenXml.Drawing

Public Class Verifier5_2_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "スケジュール"

    Protected Overrides Function VerifyInner() As Boolean
        ' 見出しに設定されている内容を比較
        Dim workMeanSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If workMeanSlide Is Nothing Then
            Return False
        End If
        Dim answerMeanSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ' 標題＋コンテンツじゃないため、名前を指定して取得する

        Dim workMeanBodyPlaceHolder = workMeanSlide.ShapeTree.GetShapeByName("テキスト プレースホルダー 2")
        If workMeanBodyPlaceHolder Is Nothing Then
            Return False
        End If
        Dim answerMeanBodyPlaceHolder = answerMeanSlide.ShapeTree.GetShapeByName("テキスト プレースホルダー 2")

        ' 段組みの列数を比較
        If workMeanBodyPlaceHolder.TextBody.BodyProperties.ColumnCount <> answerMeanBodyPlaceHolder.TextBody.BodyProperties.ColumnCount Then
            Return False
        End If

        Return True
    End Function

End Class
