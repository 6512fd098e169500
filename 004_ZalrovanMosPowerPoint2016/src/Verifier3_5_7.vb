' Passes only when every slide advances automatically after 5000 ms. The value is read from the
' transition inside the slide's AlternateContent Choice. Any missing element on any slide fails at
' once, and a presentation with no slides passes.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core

    ''' <summary>3-5-7  全てのスライドの表示時間が5秒である。</summary>
Public Class Verifier3_5_7
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        For Each targetSlide As Slide In Me.WorkDocument.Slides

            If targetSlide.AlternateContent Is Nothing Then
                Return False
            ElseIf targetSlide.AlternateContent.Choice Is Nothing Then
                Return False
            ElseIf targetSlide.AlternateContent.Choice.Transition Is Nothing Then
                Return False
            ElseIf targetSlide.AlternateContent.Choice.Transition.AdvanceAfterTime Is Nothing Then
                Return False
            ElseIf targetSlide.AlternateContent.Choice.Transition.AdvanceAfterTime.ToString() <> "5000" Then
                Return False
            End If

        Next

        Return True

    End Function

End Class
