' Compares one named shape on the slide with the given title between the work and answer
' presentations. Its text, width, height and vertical position must match the answer, while its
' left edge only needs to lie at or left of a fixed X.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Public Class Verifier5_4_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "西表島から由布島に渡る水牛車"
    Private Const MeanShapeName As String = "四角形: 角を丸くする 1"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        Dim workShape = workSlide.ShapeTree.GetShapeByName(MeanShapeName)
        If workShape Is Nothing Then Return False

        Dim answerShape = answerSlide.ShapeTree.GetShapeByName(MeanShapeName)

        ' InnerText joins all the text in the shape, so any change to wording or spacing fails,
        ' while formatting differences do not.
        If Not workShape.InnerText.Equals(answerShape.InnerText) Then Return False

        Dim workShapeProperties = workShape.ShapeProperties
        If workShapeProperties Is Nothing Then Return False

        Dim answerShapeProperties = answerShape.ShapeProperties

        '四角形の幅・高さ が一致していることを確認
        If workShapeProperties.Transform2D.Extents.Cx <> answerShapeProperties.Transform2D.Extents.Cx Then Return False
        If workShapeProperties.Transform2D.Extents.Cy <> answerShapeProperties.Transform2D.Extents.Cy Then Return False

        '(左上)
        If workShapeProperties.Transform2D.Offset.X > 2263140 Then Return False
        ' Together with the X limit just above, the shape may sit anywhere horizontally up to X
        ' 2263140 (2263141 fails), but it must keep the answer's Y.
        If workShapeProperties.Transform2D.Offset.Y <> answerShapeProperties.Transform2D.Offset.Y Then Return False

        Return True
    End Function

End Class
