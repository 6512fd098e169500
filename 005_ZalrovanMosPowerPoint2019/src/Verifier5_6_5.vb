' Checks every slide of the work document for the same transition. Each slide needs alternate
' content whose choice requires p14 and holds a transition with speed 0 and duration 3000. The
' transition must be a wipe whose direction is Down. Any slide that fails returns False.
Imports System.Collections.Generic
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' 5.6.5 スライド全体にプッシュ・アップの画面切り替えを設定する
''' </summary>
Public Class Verifier5_6_5
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        ' 3. スライド全部に以下のトランジションが設定されているかを確認
        If WorkDocument.Slides Is Nothing Then
            Return False
        End If
        Dim workSildes As List(Of Slide) = WorkDocument.Slides
        ' A slide list with no items skips the loop, so the method returns True.
        For Each s As Slide In workSildes
            If s.AlternateContent Is Nothing Then
                Return False
            End If
            If s.AlternateContent.Choice Is Nothing Then
                Return False
            End If
            'Requires="p14"
            If Not s.AlternateContent.Choice.Source.Requires.Value.Equals("p14") Then
                Return False
            End If
            ' Transition の設定されているか
            If s.AlternateContent.Choice.Transition Is Nothing Then
                Return False
            End If
            'Transition Speed の設定されているか
            If s.AlternateContent.Choice.Transition.Speed <> 0 Then
                Return False
            End If

            ' The duration is compared with the string 3000, so it must match that text exactly.
            If Not s.AlternateContent.Choice.Transition.Duration.Equals("3000") Then
                Return False
            End If

            If s.AlternateContent.Choice.Transition Is Nothing Then
                Return False
            End If
            If s.AlternateContent.Choice.Transition.WipeTransition Is Nothing Then
                Return False
            End If
            'WipeTransition Direction の設定されているか
            If s.AlternateContent.Choice.Transition.WipeTransition.Direction Is Nothing Then
                Return False
            End If
            ' Direction must be present and equal Down; any other direction fails.
            If Not s.AlternateContent.Choice.Transition.WipeTransition.Direction.Value = DocumentFormat.OpenXml.Presentation.TransitionSlideDirectionValues.Down Then
                Return False
            End If
        Next
        Return True
    End Function
End Class
