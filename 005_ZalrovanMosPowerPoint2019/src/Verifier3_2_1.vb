' Checks the table on the slide titled MeanSlideTitle against the answer slide. The first graphic
' frame's extents must agree, and each cell's first paragraph must have the same horizontal
' alignment as the cell at the same row and column in the answer table. Size comes from the first
' Extents element under each frame and is compared through the base helper with an extra argument
' of 100.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier3_2_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "講座一覧　（詳細はWEBを参照）"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        If workSlide Is Nothing Then Return False

        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ' Descendants searches the whole slide tree, so the first graphic frame in document order
        ' is used, even if it sits inside a group.
        Dim workGraphicFrame = workSlide.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.GraphicFrame).FirstOrDefault()

        If workGraphicFrame Is Nothing Then Return False
        Dim answerGraphicFrame = answerSlide.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.GraphicFrame).FirstOrDefault()

        ' 幅と高さ
        Dim workExtents = workGraphicFrame.Descendants(Of Extents).FirstOrDefault()

        If workExtents Is Nothing Then Return False

        Dim answerExtents = answerGraphicFrame.Descendants(Of Extents).FirstOrDefault()

        If IsSameVal_OpenXmlSimpleType(workExtents.Cx, answerExtents.Cx, 100) = False Then Return False
        If IsSameVal_OpenXmlSimpleType(workExtents.Cy, answerExtents.Cy, 100) = False Then Return False

        Dim workGraphicsFrame = workSlide.GraphicFrames.FirstOrDefault()
        Dim ansGraphicsFrame = answerSlide.GraphicFrames.FirstOrDefault()

        Dim workTable = workGraphicsFrame.Graphic.GraphicData.Table

        If workTable Is Nothing Then Return False

        Dim ansTable = ansGraphicsFrame.Graphic.GraphicData.Table

        Dim workRow As PowerPoint2016Wrapper.Drawing.TableRow
        Dim ansRow As PowerPoint2016Wrapper.Drawing.TableRow

        ' Rows and cells are walked using the work table's counts, and the same indexes are used
        ' in the answer table, so cells are paired by position.
        For rIdx As Integer = 0 To workTable.Rows.Count - 1

            workRow = workTable.Rows(rIdx)

            ansRow = ansTable.Rows(rIdx)

            For cIdx As Integer = 0 To workRow.TableCells.Count - 1

                ' A first paragraph without paragraph properties counts as left-aligned, like one
                ' whose properties set no alignment.
                Dim workAlignment = If(workRow.TableCells(cIdx).TextBody.Paragraphs.FirstOrDefault().ParagraphProperties?.Alignment, TextAlignmentTypeValues.Left)
                Dim ansAlignment = If(ansRow.TableCells(cIdx).TextBody.Paragraphs.FirstOrDefault().ParagraphProperties?.Alignment, TextAlignmentTypeValues.Left)

                ' For example, a centred work cell against an answer cell with no paragraph
                ' properties compares Center with Left and fails.
                If workAlignment.Equals(ansAlignment) = False Then Return False

            Next

        Next

        Return True

    End Function

End Class
