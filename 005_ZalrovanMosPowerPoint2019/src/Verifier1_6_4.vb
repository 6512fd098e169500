' Checks the work presentation's handout master. The header placeholder must be empty, the
' date/time and footer placeholders must each hold the expected text in one paragraph, and the
' slide-number placeholder must hold the marker text. Each placeholder is found by its type with
' FirstOrDefault, and a missing shape or text body returns False.
Imports System.Collections.Generic
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation


Public Class Verifier1_6_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanDateAndTimeText As String = "リニューアル資料"
    Private Const MeanFooterText As String = "配布用"
    Private Const MeanSlideNumberText As String = "‹#›"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workHandoutMasters As IEnumerable(Of HandoutMaster) = WorkDocument.HandoutMasters
        ' A deck with no handout master, or with more than one, fails.
        If workHandoutMasters.Count <> 1 Then Return False

        Dim workHandoutMaster As HandoutMaster = workHandoutMasters.FirstOrDefault()

        Dim headerShape As Shape = workHandoutMaster.CommonSlideData.ShapeTree.FirstOrDefault(Function(sp As Shape) sp.PlaceHolderType = DocumentFormat.OpenXml.Presentation.PlaceholderValues.Header)
        If headerShape Is Nothing Then Return False
        ' The header counts as empty only when its whole inner text is an empty string, so
        ' whitespace alone fails.
        If headerShape.InnerText.Equals(String.Empty) = False Then Return False

        Dim dateTimeShape As Shape = workHandoutMaster.CommonSlideData.ShapeTree.FirstOrDefault(Function(sp As Shape) sp.PlaceHolderType = DocumentFormat.OpenXml.Presentation.PlaceholderValues.DateAndTime)
        If dateTimeShape Is Nothing Then Return False
        If dateTimeShape.TextBody Is Nothing Then Return False
        ' The date/time text is checked twice, first as whole inner text and then as the single
        ' paragraph, so the same text split across two paragraphs fails at the count check.
        If MeanDateAndTimeText.Equals(dateTimeShape.InnerText) = False Then Return False
        Dim dateAndTimeTextBody As PowerPoint2016Wrapper.Presentation.TextBody = dateTimeShape.TextBody
        If dateAndTimeTextBody.Paragraphs Is Nothing Then Return False
        If dateAndTimeTextBody.Paragraphs.Count <> 1 Then Return False
        Dim dateAndTimeParagraph As Paragraph = dateAndTimeTextBody.Paragraphs.FirstOrDefault()
        If MeanDateAndTimeText.Equals(dateAndTimeParagraph.Text) = False Then Return False

        Dim footerShape As Shape = workHandoutMaster.CommonSlideData.ShapeTree.FirstOrDefault(Function(sp As Shape) sp.PlaceHolderType = DocumentFormat.OpenXml.Presentation.PlaceholderValues.Footer)
        If footerShape Is Nothing Then Return False
        If footerShape.TextBody Is Nothing Then Return False
        Dim footerTextBody As PowerPoint2016Wrapper.Presentation.TextBody = footerShape.TextBody
        If footerTextBody.Paragraphs Is Nothing Then Return False
        If footerTextBody.Paragraphs.Count <> 1 Then Return False
        Dim footerParagraph As Paragraph = footerTextBody.Paragraphs.FirstOrDefault()
        ' Unlike the date/time, the footer is checked only through its single paragraph's text.
        If MeanFooterText.Equals(footerParagraph.Text) = False Then Return False

        Dim slideNumberShape As Shape = workHandoutMaster.CommonSlideData.ShapeTree.FirstOrDefault(Function(sp As Shape) sp.PlaceHolderType = DocumentFormat.OpenXml.Presentation.PlaceholderValues.SlideNumber)
        If slideNumberShape Is Nothing Then Return False
        ' The slide-number text must equal MeanSlideNumberText exactly, with no paragraph-count
        ' check.
        If slideNumberShape.InnerText.Equals(MeanSlideNumberText) = False Then Return False

        Return True
    End Function

End Class
