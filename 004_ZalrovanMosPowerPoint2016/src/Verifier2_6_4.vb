Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint16Manager
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports P = DocumentFormat.OpenXml.Presentation

Public Class Verifier2_6_4
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Checks every slide for a transition stored as alternate content. The choice must require the
    ''' p14 prefix and hold a slow transition with duration "1600" and a prism effect moving down
    ''' with IsContent set.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        'プレゼンテーション全体にギャラクシートランジションを設定
        Dim slideList = Me.WorkDocument.Slides
        ' A Nothing slide list fails, while an empty list skips the loop and passes.
        If slideList Is Nothing Then
            Return False
        End If

        ' Every slide must carry the transition, so one slide without it fails the whole task. An
        ' empty slide list passes.
        For Each slide In slideList
            ' The transition is looked for only inside alternate content; a slide without it
            ' fails.
            Dim alternateContent = slide.AlternateContent
            If alternateContent Is Nothing Then
                Return False
            End If
            Dim choice = alternateContent.Choice
            If choice Is Nothing Then
                Return False
            ElseIf choice.Source.Requires.Value.Equals("p14") = False Then
                Return False
            End If
            Dim work = choice.Transition
            If work Is Nothing Then
                Return False
            ElseIf work.Speed <> P.TransitionSpeedValues.Slow Then
                Return False
            ElseIf work.Duration.Equals("1600") = False Then
                Return False
            End If
            ' The transition must contain a prism element; any other effect type fails here.
            Dim prism = work.PrismTransition
            If prism Is Nothing Then
                Return False
            ElseIf prism.Source.Direction.Value <> P.TransitionSlideDirectionValues.Down Then
                Return False
            ElseIf prism.Source.IsContent.Value = False Then
                Return False
            End If
        Next

        ' Reached only when every slide passed all of the checks above.
        Return True
    End Function

End Class
