' Checks that a shape on the titled slide has the same preset geometry as in the answer
' presentation. VerifyInner finds the slide and the shape by name, then compares only the preset
' geometry value.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' Task4
''' </summary>
Public Class Verifier4_2_3
    Inherits Mos2016.Core.AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "New プログラム"
    Private Const MeanShapeName As String = "メモ 3"
    Private Const MeanShapeNewName As String = "ストライプ矢印 3"

#Region "Intenal Methods"

    Protected Overrides Function VerifyInner() As Boolean
        '
        ' Slideを取得
        '
        Dim workSlide As Slide
        Dim answerSlide As Slide

        workSlide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        answerSlide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        '
        ' Shapeを取得
        '
        Dim workShape As Shape
        Dim answerShape As Shape

        workShape = workSlide.ShapeTree.GetShapeByName(MeanShapeName)
        ' The work shape may be found under either of two names, and the second is tried only when
        ' the first is absent. The answer shape is always looked up by the first name.
        If workShape Is Nothing Then workShape = workSlide.ShapeTree.GetShapeByName(MeanShapeNewName)
        If workShape Is Nothing Then Return False
        answerShape = answerSlide.ShapeTree.GetShapeByName(MeanShapeName)

        If workShape.ShapeProperties.PresetGeometry.Preset <> answerShape.ShapeProperties.PresetGeometry.Preset Then Return False

        Return True
    End Function

#End Region

End Class
