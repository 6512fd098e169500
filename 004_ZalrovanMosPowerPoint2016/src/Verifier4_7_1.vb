' Finds the slide with the fixed title in both documents and requires equal shape counts. It then
' takes the first math-plus preset shape on each slide and compares their aspect-ratio lock. It
' finally compares offset and extents through IsSameValue, passing 101 for offsets and 100 for
' extents as the third argument.
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports DrawingML = DocumentFormat.OpenXml.Drawing
Imports P = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

''' <summary>
''' PowerPoint　スライドへの画像の挿入
''' </summary>
Public Class Verifier4_7_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "ライセンスを取得しよう"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        If workSlide.ShapeTree.Count <> answerSlide.ShapeTree.Count Then Return False

        ' The null check skips shapes that have no preset geometry before reading Preset.
        Dim isMathPlus = Function(shape As P.Presentation.Shape) shape.ShapeProperties.PresetGeometry IsNot Nothing AndAlso
                                               shape.ShapeProperties.PresetGeometry.Preset = DrawingML.ShapeTypeValues.MathPlus
        Dim workPlusShape = workSlide.ShapeTree.FirstOrDefault(isMathPlus)
        ' Only the work slide must contain the plus shape; the answer slide is read as is.
        If workPlusShape Is Nothing Then Return False
        Dim answerPlusShape = answerSlide.ShapeTree.FirstOrDefault(isMathPlus)

        If Not IsSameVal_OpenXmlSimpleType(workPlusShape.NonVisualShapeProperties.NonVisualShapeDrawingProperties.ShapeLocks.NoChangeAspect,
                                           answerPlusShape.NonVisualShapeProperties.NonVisualShapeDrawingProperties.ShapeLocks.NoChangeAspect, Nothing) Then Return False


        Dim workXfrm = workPlusShape.ShapeProperties.Transform2D
        Dim answerXfrm = answerPlusShape.ShapeProperties.Transform2D

        ' Offsets get 101 as the third argument, extents below get 100.
        If Not IsSameValue(workXfrm.Offset.X, answerXfrm.Offset.X, 101) Then Return False

        If Not IsSameValue(workXfrm.Offset.Y, answerXfrm.Offset.Y, 101) Then Return False

        If Not IsSameValue(workXfrm.Extents.Cx, answerXfrm.Extents.Cx, 100) Then Return False

        If Not IsSameValue(workXfrm.Extents.Cy, answerXfrm.Extents.Cy, 100) Then Return False

        Return True
    End Function
End Class
