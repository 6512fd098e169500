' Requires every slide in the work presentation to carry an alternate-content transition whose
' preset equals "prestige". The first slide lacking either fails the check, and a presentation
' with no slides passes.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier5_5_5
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 検証の実装
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean
        For Each sl As PowerPoint2016Wrapper.Presentation.Slide In Me.WorkDocument.Slides
            If sl.AlternateContent Is Nothing Then
                Return False
            End If
            If sl.AlternateContent.Choice.Transition.PresetTransition Is Nothing Then
                Return False
            End If
            If Not sl.AlternateContent.Choice.Transition.PresetTransition.Preset.Equals("prestige") Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
