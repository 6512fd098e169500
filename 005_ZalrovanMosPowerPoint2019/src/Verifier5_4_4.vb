' Checks that three shapes on the slide with the given title have the same width and height as in
' the answer slide; positions are not compared, so the shapes may be moved freely.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Public Class Verifier5_4_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "八重山諸島のおもな島々"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'ｵﾌﾞｼﾞｪｸﾄごと
        For i As Integer = 2 To 4 Step 1
            ' Indexes 2 to 4 of the ShapeTree indexer are paired across both slides, so the shapes
            ' must sit in the same order in the work and answer trees.
            Dim workShape = workSlide.ShapeTree(i)
            Dim answerShape = answerSlide.ShapeTree(i)

            Dim workShapeProperties = workShape.ShapeProperties
            Dim answerShapeProperties = answerShape.ShapeProperties

            '幅・高さ が一致していることを確認
            If workShapeProperties.Transform2D.Extents.Cx <> answerShapeProperties.Transform2D.Extents.Cx Then Return False
            If workShapeProperties.Transform2D.Extents.Cy <> answerShapeProperties.Transform2D.Extents.Cy Then Return False

        Next

        Return True
    End Function

End Class
