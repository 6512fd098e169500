' Passes when the slide titled 募集部門 in the work document has a table whose text matches the first
' table on the same-titled slide of the answer document; a missing work slide or work table fails
' at once.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_1_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "募集部門"

    Protected Overrides Function VerifyInner() As Boolean

        Dim objWorkSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If objWorkSlide Is Nothing Then Return False

        Dim objAnswerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        ' Only the first table found among each slide's shape-tree descendants is compared; any
        ' later tables are ignored.
        Dim objWorkTable As Drawing.Table = objWorkSlide.ShapeTree.Source.Descendants(Of Drawing.Table)().FirstOrDefault()

        If objWorkTable Is Nothing Then Return False

        Dim objAnswerTable As Drawing.Table = objAnswerSlide.ShapeTree.Source.Descendants(Of Drawing.Table)().FirstOrDefault()

        If Not IsSameTableString(objWorkTable, objAnswerTable) Then Return False

        Return True

    End Function

End Class
