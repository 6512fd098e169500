' Requires every slide of the work presentation to carry one specific slide transition, and never
' reads the answer presentation. Each slide needs an AlternateContent whose Choice depends on p14
' and holds a Transition with Slow speed and duration text 1600. That Transition must also contain
' a prism transition moving Right with IsContent set. A single slide failing any check fails the
' whole verification.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.PowerPoint
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier2_5_2
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlides = WorkDocument.Slides

        If workSlides Is Nothing Then
            Return False
        End If

        For Each workSlide As Slide In workSlides

            If workSlide.AlternateContent Is Nothing Then
                Return False
            End If

            Dim workAlternateContent = workSlide.AlternateContent

            If workAlternateContent.Choice Is Nothing Then
                Return False
            End If

            ' Requires is compared as exact text, so a Choice listing several prefixes, such as
            ' "p14 v", does not match.
            If Not workAlternateContent.Choice.Source.Requires.Value.Equals("p14") Then
                Return False
            End If

            If workAlternateContent.Choice.Transition Is Nothing Then
                Return False
            End If

            If workAlternateContent.Choice.Transition.Speed <> Presentation.TransitionSpeedValues.Slow Then
                Return False
            End If

            If workAlternateContent.Choice.Transition.Duration.Equals("1600") = False Then
                Return False
            End If

            If workAlternateContent.Choice.Transition Is Nothing Then
                Return False
            End If

            If workAlternateContent.Choice.Transition.PrismTransition Is Nothing Then
                Return False
            End If

            If workAlternateContent.Choice.Transition.PrismTransition.Source.Direction Is Nothing Then
                Return False
            End If

            If workAlternateContent.Choice.Transition.PrismTransition.Source.Direction.Value <> Presentation.TransitionSlideDirectionValues.Right Then
                Return False
            End If

            ' An absent IsContent attribute fails the slide just as an explicit false does.
            If workAlternateContent.Choice.Transition.PrismTransition.Source.IsContent Is Nothing OrElse workAlternateContent.Choice.Transition.PrismTransition.Source.IsContent.Value = False Then
                Return False
            End If

        Next


        Return True

    End Function

End Class
