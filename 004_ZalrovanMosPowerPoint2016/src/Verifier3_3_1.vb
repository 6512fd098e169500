' Passes only when every slide in the work document has an AlternateContent block whose Choice
' transition has a prism transition, no advance on click, Speed unset, AdvanceAfterTime "20000"
' and Duration "1200". Its Fallback transition must also have Speed unset, no advance on click and
' AdvanceAfterTime "20000". The first slide that fails any test ends the loop with False.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier3_3_1
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim slides = WorkDocument.Slides
        For Each slide In slides
            Dim alternative = slide.AlternateContent
            If alternative Is Nothing Then
                Return False
            End If
            Dim choice = alternative.Choice
            Dim currentTran = choice.Transition

            If currentTran.PrismTransition Is Nothing Then
                Return False
            End If

            If currentTran.AdvanceOnClick Then
                Return False
            End If

            ' The value is compared as an exact string, so the same number written in a different
            ' form does not match.
            If Not String.Equals("20000", currentTran.AdvanceAfterTime) Then
                Return False
            End If

            If currentTran.Speed Then
                Return False
            End If

            If Not String.Equals("1200", currentTran.Duration) Then
                Return False
            End If

            Dim fallback = alternative.Fallback
            Dim nextTran = fallback.Transition

            If nextTran.Speed Then
                Return False
            End If

            If nextTran.AdvanceOnClick Then
                Return False
            End If
            If Not String.Equals("20000", nextTran.AdvanceAfterTime) Then
                Return False
            End If
        Next
        Return True
    End Function

End Class
