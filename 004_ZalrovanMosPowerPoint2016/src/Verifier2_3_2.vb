' Compares the tables on slide number 5 of the work and answer documents. The table counts must
' match, and then the first table on each slide is checked in turn for column widths, row heights
' and cell text through base-class helpers. The check stops at the first difference.
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Public Class Verifier2_3_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const SlidNumber As String = "5"
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide = WorkDocument.Slides.GetBySlideNumber(SlidNumber)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerslide = AnswerDocument.Slides.GetBySlideNumber(SlidNumber)

        ' スライド内の表の個数が同一であることを確認する。
        If workSlide.Source.Descendants(Of OpenXmlDrawing.Table)().Count <> answerslide.Source.Descendants(Of OpenXmlDrawing.Table)().Count Then
            ' Descendants finds tables at any depth in the slide XML, so tables inside any frame
            ' are counted.
            Return False
        End If
        Dim workTable = workSlide.Source.Descendants(Of OpenXmlDrawing.Table)().FirstOrDefault
        Dim answertable = answerslide.Source.Descendants(Of OpenXmlDrawing.Table)().FirstOrDefault

        ' 列幅が同一であることを確認します。
        If IsSameTableColumnWidth(workTable, answertable, 36000) = False Then
            ' The same value, 36000, is passed to both the column-width helper and the row-height
            ' helper.
            Return False
        End If
        ' 行高さが同一であることを確認します。
        If IsSameTableRowHeight(workTable, answertable, 36000) = False Then
            Return False
        End If
        ' 表内テキストが同一であることを確認します。
        If IsSameTableString(workTable, answertable) = False Then
            Return False
        End If

        Return True
    End Function

End Class
