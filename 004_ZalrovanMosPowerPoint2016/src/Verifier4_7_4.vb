' Walks work and answer slides in parallel after requiring equal slide counts. At each index the
' titles must match exactly, and so must the transition durations taken from the slide's alternate
' content choice.
Imports Zalrovan.Mos.Mos2016.Core
Imports P = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

''' <summary>
''' PowerPoint　スライドに切り替え効果を適用する
''' </summary>
Public Class Verifier4_7_4
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        If WorkDocument.Slides.Count <> AnswerDocument.Slides.Count Then Return False

        For i = 0 To AnswerDocument.Slides.Count - 1
            Dim workSlide = WorkDocument.Slides(i)
            Dim answerSlide = AnswerDocument.Slides(i)
            If Not String.Equals(workSlide.SlideTitle, answerSlide.SlideTitle) Then Return False

            ' The null-conditional chain yields Nothing for a work slide without a transition, so
            ' that slide fails unless the answer duration is also empty.
            Dim workTransition = WorkDocument.Slides(i).AlternateContent?.Choice?.Transition
            Dim answerTransition = AnswerDocument.Slides(i).AlternateContent.Choice.Transition

            If Not String.Equals(workTransition?.Duration, answerTransition.Duration) Then Return False
        Next
        Return True
    End Function

End Class
