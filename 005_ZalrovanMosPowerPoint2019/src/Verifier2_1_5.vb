' Checks the bullet formatting of the paragraphs in one shape on one titled slide against the
' answer presentation. VerifyInner finds the slide in both documents by title and finds the shape
' by its fixed text. It then requires equal paragraph counts. For each pair of paragraphs by
' position, it requires a bullet character equal to the answer's and a BulletFont whose character
' set, panose, pitch family and typeface match. A missing work-side element or the first
' difference returns False.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing

Public Class Verifier2_1_5
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "ジビエとは"
    Private Const MeanShapeText As String = "フランス語で狩猟による野生鳥獣の食肉のこと"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If workSlide Is Nothing Then
            Return False
        End If

        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        ' The shape is located by text in both documents with the same arguments, so both sides
        ' refer to the same shape.
        Dim workShape As Shape = workSlide.GetShapeByText(MeanShapeText, True)
        If workShape Is Nothing Then
            Return False
        End If

        Dim answerShape As Shape = answerSlide.GetShapeByText(MeanShapeText, True)
        If workShape.TextBody Is Nothing Then
            Return False
        End If

        Dim workParagraphs As Paragraphs = workShape.TextBody.Paragraphs
        Dim answerParagraphs As Paragraphs = answerShape.TextBody.Paragraphs

        If Not workParagraphs.Count = answerParagraphs.Count Then
            Return False
        End If

        ' Paragraphs are paired by index. This relies on the count check just above.
        For i As Integer = 0 To workParagraphs.Count - 1
            Dim paragraph As Paragraph = workParagraphs(i)
            Dim answerParagraph As Paragraph = answerParagraphs(i)
            ' ユーザ生成段落配下の段落書式
            Dim paraProps As ParagraphProperties = paragraph.ParagraphProperties
            If paraProps Is Nothing Then
                Return False
            End If

            ' 正解生成段落配下の段落書式
            Dim ansParaProps As ParagraphProperties = answerParagraph.ParagraphProperties
            ' A work paragraph with no character bullet fails, even when the answer paragraph also
            ' has none.
            If paraProps.CharacterBulletChar Is Nothing Then
                Return False
            End If
            If Not paraProps.CharacterBulletChar.Equals(ansParaProps.CharacterBulletChar) Then
                Return False
            End If

            ' The bullet font is read from the raw Open XML element, and only the first BulletFont
            ' child is used.
            Dim paraPropBulletFont As DocumentFormat.OpenXml.Drawing.BulletFont = paraProps.Source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont).FirstOrDefault()

            If paraPropBulletFont Is Nothing Then
                Return False
            End If

            Dim ansParaPropBulletFont As DocumentFormat.OpenXml.Drawing.BulletFont = ansParaProps.Source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont).FirstOrDefault()

            ' All four font attributes must match for each paragraph. The first that differs ends
            ' the check.
            If Not IsSameVal_OpenXmlSimpleType(paraPropBulletFont.CharacterSet, ansParaPropBulletFont.CharacterSet, Nothing) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlSimpleType(paraPropBulletFont.Panose, ansParaPropBulletFont.Panose, Nothing) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlSimpleType(paraPropBulletFont.PitchFamily, ansParaPropBulletFont.PitchFamily, Nothing) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlSimpleType(paraPropBulletFont.Typeface, ansParaPropBulletFont.Typeface, Nothing) Then
                Return False
            End If
        Next

        Return True
    End Function
End Class
