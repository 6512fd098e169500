' Compares the drawing inside the first graphic frame on the slide with the title constant, work
' presentation against answer presentation. It fails if the work slide is missing or frame or
' shape counts differ. It then walks the shapes in pairs by index, requiring the same preset
' geometry and, where the answer shape has a text body, the same text.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_3_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "ライフプラニング概要"
    Protected Overrides Function VerifyInner() As Boolean
        Dim wSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        Dim aSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        If wSlide Is Nothing Then
            Return False
        End If

        '図形の数が一致しない場合
        If wSlide.GraphicFrames.Count <> aSlide.GraphicFrames.Count Then
            Return False
        End If
        Dim wShapeTree = wSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.RelationshipIds.Drawing.ShapeTree
        Dim aShapeTree = aSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.RelationshipIds.Drawing.ShapeTree

        '図形の数が一致しない場合
        If wShapeTree.Shapes.Count <> aShapeTree.Shapes.Count Then
            Return False
        End If

        Dim wShape As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Office.Drawing.Shape
        Dim aShape As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Office.Drawing.Shape

        For i As Integer = 0 To wShapeTree.Shapes.Count - 1
            wShape = wShapeTree.Shapes(i)
            aShape = aShapeTree.Shapes(i)

            '①挿入した図形が異なる場合
            If wShape.ShapeProperties.PresetGeometry.Preset <> aShape.ShapeProperties.PresetGeometry.Preset Then
                Return False
            End If

            ' Text is compared only when the answer shape has a text body; String.Equals here is
            ' ordinal and case-sensitive.
            If aShape.TextBody Is Nothing = False Then
                '②テキストが異なる場合
                If (String.Equals(wShape.Text, aShape.Text)) = False Then
                    Return False
                End If
            End If
        Next

        Return True

    End Function
End Class
