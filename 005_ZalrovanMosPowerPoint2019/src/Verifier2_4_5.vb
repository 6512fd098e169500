' Checks that the table on a titled slide has the same cell text and cell merging as in the
' answer. VerifyInner finds the slide in both documents, requires equal graphic-frame counts and
' takes the first frame's table on each. It then walks every row and grid column, comparing text,
' row span and vertical merge cell by cell, and returns False at the first difference.
Imports Zalrovan.Mos.Mos2016.Core

''' <summary>
''' 表のセル結合を行う。比較元と見た目上同じ結合ならOK
''' </summary>
Public Class Verifier2_4_5
    Inherits Zalrovan.Mos.Mos2016.Core.AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "参考資料1"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide = Me.WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        Dim answerSlide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ' The graphic frame counts must match before the first frame on each slide is taken as its
        ' table.
        If workSlide Is Nothing OrElse workSlide.GraphicFrames.Count <> answerSlide.GraphicFrames.Count Then
            Return False
        End If

        Dim workTable = workSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.Table
        Dim answerTable = answerSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.Table

        ' Grid column and row counts must agree, because the loops below index both tables by the
        ' answer's sizes; for example, a 3-row, 4-column answer checks 12 cells.
        If workTable.TableGrid.Count <> answerTable.TableGrid.Count Then
            Return False
        End If

        If workTable.Rows.Count <> answerTable.Rows.Count Then
            Return False
        End If

        Dim workTr As PowerPoint2016Wrapper.Drawing.TableRow
        Dim answerTr As PowerPoint2016Wrapper.Drawing.TableRow

        For rowInd As Integer = 0 To answerTable.Rows.Count - 1 Step 1
            workTr = workTable.Rows(rowInd)
            answerTr = answerTable.Rows(rowInd)

            For i As Integer = 0 To answerTable.TableGrid.Count - 1 Step 1
                ' セル内の値
                If Not String.Equals(workTr.TableCells(i).TextBody.Text, answerTr.TableCells(i).TextBody.Text) Then
                    Return False
                End If

                '' 結合セル
                ' 行
                If workTr.TableCells(i).Source.RowSpan Is Nothing Xor answerTr.TableCells(i).Source.RowSpan Is Nothing Then
                    Return False
                End If

                ' A row span set on only one of the two cells is a mismatch; when both cells have
                ' one, the values must be equal. Vertical merge below follows the same rule.
                If workTr.TableCells(i).Source.RowSpan Is Nothing = False AndAlso answerTr.TableCells(i).Source.RowSpan Is Nothing = False Then
                    If Not workTr.TableCells(i).Source.RowSpan.Equals(answerTr.TableCells(i).Source.RowSpan) Then
                        Return False
                    End If
                End If

                ' 縦結合
                If workTr.TableCells(i).Source.VerticalMerge Is Nothing Xor answerTr.TableCells(i).Source.VerticalMerge Is Nothing Then
                    Return False
                End If

                If workTr.TableCells(i).Source.VerticalMerge Is Nothing = False AndAlso answerTr.TableCells(i).Source.VerticalMerge Is Nothing = False Then
                    If Not workTr.TableCells(i).Source.VerticalMerge.Equals(answerTr.TableCells(i).Source.VerticalMerge) Then
                        Return False
                    End If
                End If
            Next
        Next

        Return True
    End Function

End Class
