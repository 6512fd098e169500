' Compares the drawing behind the first graphic frame on the slide titled MeanSliteTitle in the
' work and answer documents. The frame's graphic data leads through RelationshipIds to a Drawing
' shape tree. The two trees must have the same shape count. Shapes at the same position must then
' hold the same number of text runs, with identical text in the same order. Work and answer shapes
' are paired by their order in the tree, not by identity.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier3_3_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSliteTitle As String = "受講者数を増やすには"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanSliteTitle)

        Dim wgf = workSlide.GraphicFrames.FirstOrDefault()
        If wgf Is Nothing Then
            Return False
        End If
        Dim agf = answerSlide.GraphicFrames.FirstOrDefault()

        Dim workGraphic = wgf.Graphic
        Dim answerGraphic = agf.Graphic

        Dim workGraphicData = workGraphic.GraphicData
        Dim answerGraphicData = answerGraphic.GraphicData

        Dim workRelationshipIds = workGraphicData.RelationshipIds
        Dim answerRelationshipIds = answerGraphicData.RelationshipIds

        If workRelationshipIds.Drawing Is Nothing Then
            Return False
        End If

        If workRelationshipIds.Drawing.ShapeTree Is Nothing Then
            Return False
        End If

        Dim workShapeTree = workRelationshipIds.Drawing.ShapeTree
        Dim answerShapeTree = answerRelationshipIds.Drawing.ShapeTree

        If workShapeTree.Shapes.Count <> answerShapeTree.Shapes.Count Then
            Return False
        End If

        ' Index i pairs the two shape lists positionally, so reordered shapes fail even when their
        ' texts match.
        For i = 0 To workShapeTree.Shapes.Count - 1
            Dim workShape = workShapeTree.Shapes(i)
            Dim answerShape = answerShapeTree.Shapes(i)

            ' Descendants gathers every Drawing.Run under the shape's XML element in document
            ' order, flattening runs from all paragraphs into one sequence.
            Dim workRuns = workShape.Source.Descendants(Of DocumentFormat.OpenXml.Drawing.Run)()
            Dim answerRuns = answerShape.Source.Descendants(Of DocumentFormat.OpenXml.Drawing.Run)()

            Dim workCount = workRuns.Count
            Dim answerCount = answerRuns.Count

            If workCount <> answerCount Then
                Return False
            End If

            For s = 0 To workCount - 1
                Dim workText = workRuns(s).InnerText
                Dim answerText = answerRuns(s).InnerText

                ' String.Equals here is an ordinal comparison, so texts that differ only in case
                ' or width do not match.
                If Not workText.Equals(answerText) Then
                    Return False
                End If
            Next

        Next
        Return True
    End Function

End Class
