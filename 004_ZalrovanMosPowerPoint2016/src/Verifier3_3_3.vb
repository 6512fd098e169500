' Passes when the work slide titled MeanSliteTitle holds one or two shape-tree items and its first
' graphic frame contains a table. That table must have exactly two grid columns and five rows, and
' its first row's first two cells must read the expected header texts. Other rows and cell
' contents are not inspected.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier3_3_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSliteTitle As String = "研修内容"
    Protected Overrides Function VerifyInner() As Boolean
        Dim slide = WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)

        If slide Is Nothing Then
            Return False
        End If

        ' A count of 1 or 2 is accepted, while 0, or 3 or more, fails.
        If slide.ShapeTree.Count <> 1 AndAlso slide.ShapeTree.Count <> 2 Then
            Return False
        End If

        If slide.GraphicFrames.Count = 0 Then
            Return False
        End If

        ' Only the first graphic frame is checked; any later frames are ignored.
        Dim grafr = slide.GraphicFrames.Item(0)

        If grafr.Graphic Is Nothing Then
            Return False
        End If

        If grafr.Graphic.GraphicData Is Nothing Then
            Return False
        End If

        Dim tabl = grafr.Graphic.GraphicData.Table
        If tabl Is Nothing Then
            Return False
        End If

        If tabl.TableGrid.Count <> 2 Then
            Return False
        End If

        If tabl.Rows.Count <> 5 Then
            Return False
        End If

        Dim row1 = tabl.Rows(0)
        If (row1.TableCells(0).TextBody.Text <> "研修名") Then
            Return False
        End If

        If (row1.TableCells(1).TextBody.Text <> "開催月") Then
            Return False
        End If

        Return True
    End Function

End Class
