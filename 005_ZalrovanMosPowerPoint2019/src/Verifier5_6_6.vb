' Checks a learner's presentation against an answer presentation for one task, the centring of a
' table's header row. The slide with a fixed title is found in both documents. The first graphic
' frame on each that holds a drawing table is then taken. The first-row cell alignment, table
' style and five table-property flags are compared. Any missing piece in the learner's document or
' any mismatch returns False, and only a full match returns True.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Infrastructure
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Public Class Verifier5_6_6
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Title used to find the same slide in both the work and answer documents.
    ''' </summary>
    Private Const MeanTitleText As String = "データ分析の基本的な手法-1"

    Protected Overrides Function VerifyInner() As Boolean

        ' ①タイトルがMeanTitleTextであるスライドを特定する.
        Dim meanWorkSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If meanWorkSlide Is Nothing Then Return False

        Dim meanAnswerSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' ②表を特定する.
        Dim workTableGroup As GraphicFrame = meanWorkSlide.GraphicFrames.FirstOrDefault(
           Function(g) g.Source.Descendants(Of DocumentFormat.OpenXml.Drawing.Table)().FirstOrDefault() IsNot Nothing)

        If workTableGroup Is Nothing Then Return False

        Dim answerTableGroup As GraphicFrame = meanAnswerSlide.GraphicFrames.FirstOrDefault(
           Function(g) g.Source.Descendants(Of DocumentFormat.OpenXml.Drawing.Table)().FirstOrDefault() IsNot Nothing)

        If workTableGroup.Graphic Is Nothing Then Return False
        If workTableGroup.Graphic.GraphicData Is Nothing Then Return False

        ' テーブルを取得します. 
        Dim workTable As PowerPoint2016Wrapper.Drawing.Table = workTableGroup.Graphic.GraphicData.Table
        If workTable Is Nothing Then Return False

        Dim answerTable As PowerPoint2016Wrapper.Drawing.Table = answerTableGroup.Graphic.GraphicData.Table

        ' ③第1行を選択して【中央揃え】を実行する.
        If Not Me.IsSameTableStyle(workTable, answerTable) Then Return False

        ' Only row 0, the header row, is compared; other rows may differ freely.
        Dim workFirstRow As PowerPoint2016Wrapper.Drawing.TableRow = workTable.Rows(0)
        Dim answerFirstRow As PowerPoint2016Wrapper.Drawing.TableRow = answerTable.Rows(0)

        ' The loop runs over the work row's cell count, so the answer row is indexed with the same
        ' positions.
        For i As Integer = 0 To workFirstRow.TableCells.Count - 1
            ' Only each cell's first paragraph is checked, and a missing alignment counts as Left.
            ' A work cell with no alignment therefore matches an answer cell set to Left but fails
            ' against Center.
            Dim workTextAlign As DocumentFormat.OpenXml.Drawing.TextAlignmentTypeValues =
              If(workFirstRow.TableCells(i).TextBody.Paragraphs.FirstOrDefault().ParagraphProperties?.Alignment,
                 DocumentFormat.OpenXml.Drawing.TextAlignmentTypeValues.Left)
            Dim answerTextAlign As DocumentFormat.OpenXml.Drawing.TextAlignmentTypeValues =
              answerFirstRow.TableCells(i).TextBody.Paragraphs.FirstOrDefault().ParagraphProperties.Alignment

            If Not workTextAlign.Equals(answerTextAlign) Then Return False
        Next

        Dim workTableProperties As PowerPoint2016Wrapper.Drawing.TableProperties = workTable.TableProperties
        If workTableProperties Is Nothing Then Return False
        Dim answerTableProperties As PowerPoint2016Wrapper.Drawing.TableProperties = answerTable.TableProperties

        ' Banding, first-row and last-row/column flags must all equal the answer's, so toggling
        ' table options during the task fails the check.
        If Not workTableProperties.BandColumn = answerTableProperties.BandColumn Then Return False
        If Not workTableProperties.BandRow = answerTableProperties.BandRow Then Return False
        If Not workTableProperties.FirstRow = answerTableProperties.FirstRow Then Return False
        If Not workTableProperties.LastColumn = answerTableProperties.LastColumn Then Return False
        If Not workTableProperties.LastRow = answerTableProperties.LastRow Then Return False

        Return True
    End Function


End Class
