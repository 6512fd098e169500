' Checks slide transitions across the whole presentation, pairing work and answer slides by index:
' counts and titles must match. Each work slide's AlternateContent must carry the same transition
' duration as the answer, plus fixed timing values in both its Choice and Fallback transitions.
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml

Public Class Verifier5_4_5
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        'コレクション内スライド数の比較
        If WorkDocument.Slides.Count <> AnswerDocument.Slides.Count Then Return False

        ' Slides are paired by index, so a reordered deck fails on the title comparison.
        For n As Integer = 0 To AnswerDocument.Slides.Count - 1 Step 1
            Dim workSlide = WorkDocument.Slides(n)
            Dim answerSlide = AnswerDocument.Slides(n)

            'スライドタイトルの比較
            If Not String.Equals(workSlide.SlideTitle,
                                 answerSlide.SlideTitle) Then Return False

            ' Only slides whose transition is stored in AlternateContent can pass; the answer's
            ' duration is read from the same structure.
            If workSlide.AlternateContent Is Nothing Then Return False
            Dim workSlideTransition = WorkDocument.Slides(n).AlternateContent.Choice.Transition
            Dim answerSlideTransition = AnswerDocument.Slides(n).AlternateContent.Choice.Transition
            If Not String.Equals(workSlideTransition.Duration,
                                 answerSlideTransition.Duration) Then Return False

            'スライド全1-3の「切り替えタイミング」の確認
            Dim alternate = workSlide.AlternateContent
            ' Advance on click must stay on, the automatic advance time must be 20000 ms (20
            ' seconds) and the duration 3000 ms. Since the duration must also equal the answer's,
            ' the answer slide must itself store 3000.
            With alternate.Choice.Transition
                If Not .AdvanceOnClick Then Return False
                If Not String.Equals("20000", .AdvanceAfterTime) Then Return False
                If CInt(.Speed) <> 0 Then Return False
                If Not String.Equals("3000", .Duration) Then Return False
            End With
            ' The Fallback transition repeats the click, timing and speed checks, but not the
            ' duration.
            With alternate.Fallback.Transition
                If CInt(.Speed) <> 0 Then Return False
                If Not .AdvanceOnClick Then Return False
                If Not String.Equals("20000", .AdvanceAfterTime) Then Return False
            End With

        Next

        Return True
    End Function

End Class
