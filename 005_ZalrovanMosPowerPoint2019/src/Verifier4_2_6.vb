Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation


''' <summary>
'''4.2.6
'''スライドの切り替え効果「peelOff」がすべてのスライドに設定されていることを検査する。
'''</summary>
Public Class Verifier4_2_6
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Reads only the work presentation and consults no answer. Every slide must carry an
    ''' AlternateContent transition whose preset is "peelOff".
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        'すべてのスライドでスライドの切り替え効果が設定されていることを検査
        For Each slide As Presentation.Slide In WorkDocument.Slides
            'スライドの切り替え効果が定義されていることを検査
            If slide.AlternateContent Is Nothing Then
                ' A slide with no AlternateContent has no transition recorded this way, so it
                ' fails.
                Return False
            End If

            'スライドの切り替え効果の種類（プリセット）が一致している事を検査
            If slide.AlternateContent.Choice.Transition.PresetTransition Is Nothing Then
                Return False
            End If
            ' Any other preset name fails, even when a transition is present.
            If slide.AlternateContent.Choice.Transition.PresetTransition.Preset.Equals("peelOff") = False Then
                Return False
            End If
        Next

        ' Also returned when the presentation has no slides, because the loop then never runs.
        Return True
    End Function

End Class
