' Passes when the shape on the slide titled SlideTitle whose text contains ParagraphText carries
' no hyperlink, whether a click hyperlink or a plain hyperlink element. Only the work document is
' read; the answer document is not consulted.
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Public Class Verifier2_2_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const SlideTitle As String = "受診率100%に向けて"
    Private Const ParagraphText As String = "メンタルヘルス電話相談窓口設立（詳しくはこちら）"
    Private Const MeanUrl As String = "http://www.counseling.example/"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As Presentation.Slide =
            WorkDocument.Slides.GetBySlideTitle(SlideTitle)

        If workSlide Is Nothing Then
            Return False
        End If

        Dim slideTree As Presentation.ShapeTree = workSlide.ShapeTree

        Dim targetShape As Presentation.Shape =
            slideTree.FirstOrDefault(Function(s) s.Text.Contains(ParagraphText))

        ' Contains matches the paragraph as a substring, and the first shape in tree order that
        ' holds it is used.
        If targetShape Is Nothing Then
            Return False
        End If

        If targetShape.TextBody Is Nothing Then
            Return False
        End If

        ' A click hyperlink anywhere under the shape, on any run, fails the check.
        If targetShape.Source.Descendants(Of OpenXmlDrawing.HyperlinkOnClick)().Count() <> 0 Then
            Return False
        End If

        ' Plain hyperlink elements are tested separately, so either kind alone is enough to fail.
        If targetShape.Source.Descendants(Of OpenXmlDrawing.Hyperlink)().Count() <> 0 Then
            Return False
        End If

        Return True
    End Function
End Class
