' Compares the slide with the expected title in the worked document against the same slide in the
' answer document. The two slides must have equal graphic-frame counts. The drawing shape tree
' reached from the first frame of each slide is then compared shape by shape, pairing shapes by
' position. Each pair must match on preset geometry and, where the answer shape has a text body,
' on text.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Office.Drawing

''' <summary>
'''  3.2.4 表を挿入できる
''' </summary>
Public Class Verifier3_2_4

    Inherits AbstractPresentationDocumentVerifier

    Const MeanTitleText As String = "活き活きパソコン倶楽部の特徴"
    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As PowerPoint2016Wrapper.Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        Dim answerSlide As PowerPoint2016Wrapper.Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False

        ' A frame-count mismatch ends the check before any frame content is read.
        If workSlide.GraphicFrames.Count <> answerSlide.GraphicFrames.Count Then Return False


        ' Only the first graphic frame is followed, through its relationship to a drawing whose
        ' shape tree holds the shapes to compare.
        Dim workShapeTree As PowerPoint2016Wrapper.Drawing.ShapeTree = workSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.RelationshipIds.Drawing.ShapeTree
        Dim answerShapeTree As PowerPoint2016Wrapper.Drawing.ShapeTree = answerSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.RelationshipIds.Drawing.ShapeTree

        ' Equal shape counts let the loop index both trees with the same i.
        If workShapeTree.Shapes.Count <> answerShapeTree.Shapes.Count Then Return False

        Dim workShp As Shape
        Dim answerShape As Shape

        For i = 0 To workShapeTree.Shapes.Count - 1
            workShp = workShapeTree.Shapes(i)
            answerShape = answerShapeTree.Shapes(i)

            '作業結果と正解の形状を比較する（プリセット列挙型の値で比較する）
            If workShp.ShapeProperties.PresetGeometry.Preset <> answerShape.ShapeProperties.PresetGeometry.Preset Then
                Return False
            End If

            ' Text is compared only when the answer shape has a text body, so text on a work shape
            ' whose answer has none is ignored. String.Equals compares ordinally and treats two
            ' Nothing values as equal.
            If answerShape.TextBody IsNot Nothing Then
                If Not String.Equals(workShp.Text, answerShape.Text) Then
                    Return False
                End If

            End If
        Next

        ' Reached only when every shape pair matched in order.
        Return True

    End Function


End Class
