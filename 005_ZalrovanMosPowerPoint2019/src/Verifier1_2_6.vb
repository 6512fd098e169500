Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports DocumentFormat.OpenXml.Drawing

''' <summary>
''' Passes only when the work presentation has a slide with this title whose first table matches, by
''' IsSameTableString, the first table on the answer's same-titled slide.
''' </summary>
Public Class Verifier1_2_6
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "講座一覧　（詳細はこちら）"

    Protected Overrides Function VerifyInner() As Boolean

        ' Slides are found by title, not by position, in both documents.
        Dim WorkSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If WorkSlide Is Nothing Then Return False

        Dim AnswerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' Tableオブジェクトの取得
        Dim WorkTable As Table = WorkSlide.ShapeTree.Source.Descendants(Of Table)().FirstOrDefault()
        ' Only the first table in each shape tree, in document order, is compared.
        If WorkTable Is Nothing Then Return False

        Dim AnswerTable As Table = AnswerSlide.ShapeTree.Source.Descendants(Of Table)().FirstOrDefault()

        'Tableの中を比較
        If Not IsSameTableString(WorkTable, AnswerTable) Then Return False

        Return True

    End Function

End Class
