' Checks the bullet of every paragraph in the shape found by the period text on the slide titled
' MeanTitleText, against the same shape in the answer document. VerifyInner first requires equal
' paragraph counts. It then pairs paragraphs by index and compares the bullet character and the
' bullet font attributes, returning False at the first difference.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
'''4.2.1
'''「概要」のスライドで、「期間：6月1日～6月30日」の段落の段落番号を、「概要」のスライドと同じ記号に設定して下さい。
'''</summary>
Public Class Verifier4_2_1
    Inherits AbstractPresentationDocumentVerifier

    Const MeanTitleText As String = "概要"
    Const MeanShapeText As String = "期間：6月1日～6月30日"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' The shape is located by its text in both documents; only the work side is checked for
        ' Nothing, so the answer document must contain the same slide and shape.
        Dim workShape As Presentation.Shape = workSlide.GetShapeByText(MeanShapeText, True)
        If workShape Is Nothing Then
            Return False
        End If
        Dim answerShape As Presentation.Shape = answerSlide.GetShapeByText(MeanShapeText, True)

        If workShape.TextBody Is Nothing Then
            Return False
        End If
        Dim workParagraphs = workShape.TextBody.Paragraphs
        Dim answerParagraphs As Drawing.Paragraphs = answerShape.TextBody.Paragraphs

        ' Paragraphs are matched by position, so an extra or missing paragraph fails even if every
        ' bullet present is correct.
        If workParagraphs.Count <> answerParagraphs.Count Then
            Return False
        End If

        For i As Integer = 0 To workParagraphs.Count - 1
            Dim workParagraph As Drawing.Paragraph = workParagraphs(i)
            Dim answerParagraph As Drawing.Paragraph = answerParagraphs(i)

            Dim workParagraphProperties As Drawing.ParagraphProperties = workParagraph.ParagraphProperties
            If workParagraphProperties Is Nothing Then
                Return False
            End If
            Dim answerParagraphProperties As Drawing.ParagraphProperties = answerParagraph.ParagraphProperties

            ' A work paragraph without a bullet character fails; otherwise its value must be Equal
            ' to the answer paragraph's.
            If workParagraphProperties.CharacterBulletChar Is Nothing Then
                Return False
            End If
            If workParagraphProperties.CharacterBulletChar.Equals(answerParagraphProperties.CharacterBulletChar) = False Then
                Return False
            End If

            ' The first BulletFont child of the paragraph properties must exist in the work file.
            ' Its CharacterSet, Panose, PitchFamily and Typeface are each passed with the answer's
            ' value to IsSameVal_OpenXmlSimpleType, and a False result ends the check.
            Dim workBulletFont As DocumentFormat.OpenXml.Drawing.BulletFont = workParagraphProperties.Source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont).FirstOrDefault
            If workBulletFont Is Nothing Then
                Return False
            End If
            Dim answerBulletFont As DocumentFormat.OpenXml.Drawing.BulletFont = answerParagraphProperties.Source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont).FirstOrDefault

            If IsSameVal_OpenXmlSimpleType(workBulletFont.CharacterSet, answerBulletFont.CharacterSet, Nothing) = False Then
                Return False
            End If

            If IsSameVal_OpenXmlSimpleType(workBulletFont.Panose, answerBulletFont.Panose, Nothing) = False Then
                Return False
            End If

            If IsSameVal_OpenXmlSimpleType(workBulletFont.PitchFamily, answerBulletFont.PitchFamily, Nothing) = False Then
                Return False
            End If

            If IsSameVal_OpenXmlSimpleType(workBulletFont.Typeface, answerBulletFont.Typeface, Nothing) = False Then
                Return False
            End If

        Next

        Return True

    End Function
End Class
