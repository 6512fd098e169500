' Checks that the shape named MeanShapeName on the slide titled MeanSliteTitle has the same width
' and height as the answer slide's shape of that name.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier3_2_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSliteTitle As String = "インターネットを活用しよう"
    Private Const MeanShapeName As String = "吹き出し: 四角形 4"


    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)

        If workSlide Is Nothing Then Return False

        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanSliteTitle)

        Dim workShape = workSlide.ShapeTree.GetShapeByName(MeanShapeName)

        If workShape Is Nothing Then Return False

        Dim answerShape = answerSlide.ShapeTree.GetShapeByName(MeanShapeName)

        Dim workXfrm = workShape.ShapeProperties.Transform2D
        Dim answerXfrm = answerShape.ShapeProperties.Transform2D

        ' 同じサイズか
        If workXfrm.Extents.Cx <> answerXfrm.Extents.Cx Then Return False
        If workXfrm.Extents.Cy <> answerXfrm.Extents.Cy Then Return False

        Return True

    End Function

End Class
