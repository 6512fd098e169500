' Checks that the slide with the given title has as many graphic frames as the answer slide, then
' compares the drawing shape tree reached through the first frame's graphic data relationship.
' Shapes are paired by position, so both trees must have equal shape counts and matching preset
' geometry at each index. Text must also be equal wherever the answer shape has a text body.
Imports DocumentFormat.OpenXml

Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Public Class Verifier5_4_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "八重山諸島の位置"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        If Not workSlide.GraphicFrames.Count = answerSlide.GraphicFrames.Count Then Return False

        '八重山諸島の位置を比較
        Dim workGraphicShapeTree = workSlide.GraphicFrames.FirstOrDefault _
                                   .Graphic.GraphicData.RelationshipIds.Drawing.ShapeTree

        Dim answerGraphicShapeTree = answerSlide.GraphicFrames.FirstOrDefault _
                                     .Graphic.GraphicData.RelationshipIds.Drawing.ShapeTree

        If Not workGraphicShapeTree.Shapes.Count = answerGraphicShapeTree.Shapes.Count Then Return False

        ' Pairing by index means the same shapes in a different order fail, even when the two sets
        ' match.
        For i As Integer = 0 To workGraphicShapeTree.Shapes.Count() - 1 Step 1
            Dim workShape = workGraphicShapeTree.Shapes.ElementAtOrDefault(i)
            Dim answerShape = answerGraphicShapeTree.Shapes.ElementAtOrDefault(i)

            'シェイプの形状を比較
            If Not workShape.ShapeProperties.PresetGeometry.Preset = answerShape.ShapeProperties.PresetGeometry.Preset Then Return False

            ' Text is compared only when the answer shape has a text body, so a work shape with
            ' text set against an answer shape without a body still passes.
            If answerShape.TextBody IsNot Nothing Then
                'シェイプ内テキストを比較
                If Not String.Equals(workShape.Text,
                                     answerShape.Text) Then Return False
            End If

        Next

        Return True
    End Function
End Class
