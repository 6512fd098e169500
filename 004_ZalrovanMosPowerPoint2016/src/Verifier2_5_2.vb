' Checks that, on the slide with the given title, the shape whose text contains MeanShapeText has
' the same number of text columns as the matching shape in the answer presentation. The answer
' shape is found the same way as the worked shape, and only their body properties are compared.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing


Public Class Verifier2_5_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "背景"
    Private Const MeanShapeText As String = "近年のトレンド"

    Protected Overrides Function VerifyInner() As Boolean

        Dim w_slide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(Me.MeanTitleText)
        If w_slide Is Nothing Then
            Return False
        End If

        Dim a_slide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(Me.MeanTitleText)

        ' FirstOrDefault takes the first match in shape-tree order, so if several shapes contain
        ' the phrase, only the earliest one is checked.
        Dim w_shape As Shape = w_slide.ShapeTree.FirstOrDefault(Function(s) s.TextBody IsNot Nothing AndAlso s.Text.Contains(Me.MeanShapeText))
        If w_shape Is Nothing Then Return False
        Dim a_shape As Shape = a_slide.ShapeTree.FirstOrDefault(Function(s) s.Text.Contains(Me.MeanShapeText))

        Dim w_bodyPr As BodyProperties = w_shape.TextBody.BodyProperties
        If w_bodyPr Is Nothing Then Return False
        Dim a_bodyPr As BodyProperties = a_shape.TextBody.BodyProperties

        If Not w_bodyPr.ColumnCount = a_bodyPr.ColumnCount Then
            Return False
        End If

        Return True
    End Function
End Class
