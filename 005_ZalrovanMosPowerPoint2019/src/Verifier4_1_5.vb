' Passes when the slide titled 募集部門 contains a shape whose text is exactly どちらか片方でチャレンジ！！ and
' whose first preset geometry is the folded-corner shape; a missing slide, shape or preset
' geometry fails.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_1_5
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitletext As String = "募集部門"
    Private Const MeanShapetext As String = "どちらか片方でチャレンジ！！"

    Protected Overrides Function VerifyInner() As Boolean

        Dim objSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitletext)

        If objSlide Is Nothing Then Return False

        ' Equals requires an exact match, so extra spaces or line breaks in the shape text fail.
        Dim objShape As Shape = objSlide.ShapeTree.FirstOrDefault(Function(s) s.Text.Equals(MeanShapetext))

        If objShape Is Nothing Then Return False

        Dim objGeometry As Drawing.PresetGeometry = objShape.Source.Descendants(Of Drawing.PresetGeometry)().FirstOrDefault()

        If objGeometry Is Nothing Then Return False
        If Not objGeometry.Preset.Value = Drawing.ShapeTypeValues.FoldedCorner Then Return False

        Return True

    End Function

End Class
