' Checks that on the slide titled 応募方法 the text 弊社HP, and only that text, carries a click
' hyperlink to the expected URL. VerifyInner inspects the runs of the first paragraph containing
' that text, inside the first shape containing it. VerifyInnerMistake instead compares the same
' paragraph run by run against the answer document's copy.
Imports System.Text
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_1_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const SlideTitle As String = "応募方法"
    Private Const MeanText As String = "弊社HP"
    Private Const MeanUrl As String = "http://bpcontest.com/"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(SlideTitle)
        If workSlide Is Nothing Then Return False
        Dim targetShape As Shape = workSlide.ShapeTree.FirstOrDefault(Function(s) s.Text.Contains(MeanText))

        If targetShape Is Nothing Then Return False
        If targetShape.TextBody Is Nothing Then Return False

        Dim targetParagraph As PowerPoint2016Wrapper.Drawing.Paragraph = targetShape.TextBody.Paragraphs.Find(Function(d) d.Text.Contains(MeanText))
        
        Dim sb As New StringBuilder

        For Each objRun As PowerPoint2016Wrapper.Drawing.Run In targetParagraph.Runs
            Dim objRunPrpperties As RunProperties = objRun.RunProperties
            ' A run counts as part of the target when its text is a substring of 弊社HP, so text
            ' split across runs such as 弊社 and HP is accepted. A run like 弊社HPへ is not a substring
            ' and falls to the Else branch.
            If MeanText.Contains(objRun.Text.InnetText) Then
                If objRunPrpperties Is Nothing Then
                    Return False
                ElseIf objRunPrpperties.HyperlinkOnClick Is Nothing Then
                    Return False
                ElseIf objRunPrpperties.HyperlinkOnClick.Hyperlink Is Nothing Then
                    Return False
                ElseIf Not (MeanUrl.Equals(objRunPrpperties.HyperlinkOnClick.Hyperlink.OriginalString)) Then
                    Return False
                Else
                    sb.Append(objRun.Text.InnetText)
                End If
            Else
                ' Runs outside the target may carry other properties, but any click hyperlink on
                ' them fails.
                If objRunPrpperties Is Nothing Then
                    Continue For
                ElseIf objRunPrpperties.HyperlinkOnClick IsNot Nothing Then
                    Return False
                End If
            End If
        Next

        ' The linked runs, joined in order, must spell 弊社HP exactly. Linking only 弊社 leaves 弊社 and
        ' fails. A paragraph whose only link run is 弊社HPへ leaves the builder empty.
        Return MeanText.Equals(sb.ToString())

    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(SlideTitle)
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(SlideTitle)

        Dim targetShape As Shape = workSlide.ShapeTree.FirstOrDefault(Function(s) s.Text.Contains(MeanText))
        Dim answerShape As Shape = answerSlide.ShapeTree.FirstOrDefault(Function(s) s.Text.Contains(MeanText))


        Dim workParagraph As PowerPoint2016Wrapper.Drawing.Paragraph = targetShape.TextBody.Paragraphs.Find(Function(d) d.Text.Contains(MeanText))
        Dim answerParagraph As PowerPoint2016Wrapper.Drawing.Paragraph = answerShape.TextBody.Paragraphs.Find(Function(d) d.Text.Contains(MeanText))

        ' Runs are paired by position, so both paragraphs must split their text into the same
        ' number of runs with identical text.
        If Not workParagraph.Runs.Count = answerParagraph.Runs.Count Then Return False

        For paragraphIndex As Integer = 0 To workParagraph.Runs.Count - 1
            If Not workParagraph.Runs(paragraphIndex).Text.InnetText.Equals(answerParagraph.Runs(paragraphIndex).Text.InnetText) Then Return False

            Dim workRunProperties As RunProperties = workParagraph.Runs(paragraphIndex).RunProperties
            Dim answerRunProperties As RunProperties = answerParagraph.Runs(paragraphIndex).RunProperties

            ' Both runs must agree on whether they have properties; when neither has them, the
            ' pair matches.
            If (workRunProperties Is Nothing) Xor (answerRunProperties Is Nothing) Then Return False
            If workRunProperties Is Nothing Then Continue For

            ' If neither run is linked, the pair matches; if only one is linked, it fails; if both
            ' are linked, their hyperlink URI strings must be equal.
            If (workRunProperties.HyperlinkOnClick Is Nothing) AndAlso (answerRunProperties.HyperlinkOnClick Is Nothing) Then Continue For
            If (workRunProperties.HyperlinkOnClick Is Nothing) OrElse (answerRunProperties.HyperlinkOnClick Is Nothing) Then Return False
            If Not workRunProperties.HyperlinkOnClick.Hyperlink.OriginalString.Equals(answerRunProperties.HyperlinkOnClick.Hyperlink.OriginalString) Then Return False
        Next

        Return True
    End Function

End Class
