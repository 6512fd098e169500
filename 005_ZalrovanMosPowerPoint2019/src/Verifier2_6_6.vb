' Grades one task by comparing a slide in the work presentation with the same-titled slide in the
' answer presentation. On the work slide, the marker-text shape must be gone, and the slide's last
' table must sit low enough and match the answer table's text cell by cell. Any missing slide,
' table or element in the work document fails, and the first mismatch returns False.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports DocumentFormat.OpenXml
Public Class Verifier2_6_6
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanTitleText As String = "太森市への移住者の年代別人口比率"
    Private Const MeanShapeText As String = "傾向"
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As Slide = WorkDocument().Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        Dim tempShape As Shape = workSlide.GetShapeByText(MeanShapeText, True)
        If tempShape IsNot Nothing Then
            Return False
        End If

        ' Picks the last graphic frame whose XML holds a DrawingML table, so earlier tables on the
        ' slide are ignored.
        Dim workTable As GraphicFrame =
            workSlide.GraphicFrames.LastOrDefault(
                Function(g) g.Source.Descendants(Of DocumentFormat.OpenXml.Drawing.Table)().FirstOrDefault() IsNot Nothing)
        If workTable Is Nothing Then
            Return False
        End If

        Dim answerTable As GraphicFrame =
            answerSlide.GraphicFrames.LastOrDefault(
                Function(g) g.Source.Descendants(Of DocumentFormat.OpenXml.Drawing.Table)().FirstOrDefault() IsNot Nothing)
        ' Offset.Y is the frame's top edge in EMUs, so a table at Y = 4311259 fails and one at
        ' 4311260 or further down the slide passes.
        If workTable.Transform.Offset.Y < 4311260 Then
            Return False
        End If

        If Not workTable.Graphic Is Nothing Then
            If Not workTable.Graphic.GraphicData Is Nothing Then
                Dim workDTable As Table = workTable.Graphic.GraphicData.Table
                If Not workDTable Is Nothing Then
                    Dim answerDTable As Table = answerTable.Graphic.GraphicData.Table
                    Dim workDRow As TableRow
                    Dim answerDRow As TableRow
                    Dim workDCell As TableCell
                    Dim answerDCell As TableCell
                    Dim workText As String = String.Empty
                    Dim answerText As String = String.Empty
                    ' The work table may have fewer rows than the answer but not more; with 3 work
                    ' rows and 4 answer rows, only the first 3 are compared.
                    If workDTable.Rows.Count > answerDTable.Rows.Count Then
                        Return False
                    End If
                    For i As Integer = 0 To workDTable.Rows.Count - 1
                        workDRow = workDTable.Rows(i)
                        answerDRow = answerDTable.Rows(i)
                        If workDRow.TableCells.Count > answerDRow.TableCells.Count Then
                            Return False
                        End If
                        For j As Integer = 0 To workDRow.TableCells.Count - 1
                            workDCell = workDRow.TableCells(j)
                            answerDCell = answerDRow.TableCells(j)
                            ' Paragraph counts must match exactly, but only the first paragraph's
                            ' text is then compared, using a case-sensitive ordinal String.Equals.
                            If Not workDCell.TextBody.Paragraphs.Count = answerDCell.TextBody.Paragraphs.Count Then
                                Return False
                            End If

                            workText = workDCell.TextBody.Paragraphs.FirstOrDefault().InnerText
                            answerText = answerDCell.TextBody.Paragraphs.FirstOrDefault().InnerText
                            If Not workText.Equals(answerText) Then
                                Return False
                            End If
                        Next
                    Next

                    Return True
                End If
            End If
        End If

        ' Reached when the work frame lacks Graphic, GraphicData or Table.
        Return False
    End Function

End Class
