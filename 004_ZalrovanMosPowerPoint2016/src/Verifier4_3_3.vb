' Checks that the table on the titled slide has the same number of columns and rows as the
' answer's and the same text in every cell. VerifyInner finds the slide, requires equal
' graphic-frame counts and takes the first frame's table in each file. It compares the grid size,
' then walks the cells row by row.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing

''' <summary>
''' Task4
''' </summary>
Public Class Verifier4_3_3
    Inherits Mos2016.Core.AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "参考資料1"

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

        'テーブルの数
        If workSlide.GraphicFrames.Count <> answerSlide.GraphicFrames.Count Then Return False

        'テーブルの行列が同じか確認する
        Dim workTable As Table
        Dim answerTable As Table

        '１個目を比較
        workTable = workSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.Table
        ' Only the first frame's table is read from each file. The column count below comes from
        ' the table grid, not from the cells of any row.
        answerTable = answerSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.Table

        '列数
        If workTable.TableGrid.Count <> answerTable.TableGrid.Count Then Return False

        '行数
        If workTable.Rows.Count() <> answerTable.Rows.Count() Then Return False

        '各テーブルセルのテキストをチェックする
        For i As Integer = 0 To answerTable.Rows.Count() - 1
            Dim workTableRow As TableRow = workTable.Rows.ElementAtOrDefault(i)
            Dim answerTableRow As TableRow = answerTable.Rows.ElementAtOrDefault(i)

            ' The loop bounds use the answer table's counts, which equal the work table's after
            ' the two checks above. For a 3-column, 4-row table this makes twelve text
            ' comparisons, stopping at the first cell whose text differs.
            For j As Integer = 0 To answerTable.TableGrid.Count - 1
                If String.Equals(workTableRow.TableCells(j).TextBody.Text, answerTableRow.TableCells(j).TextBody.Text) = False Then Return False
            Next
        Next

        Return True
    End Function

#End Region

End Class
