' Passes only when every slide in the working document has a transition, under its alternate
' content choice, that sets an advance-after time; a missing link in that chain on any slide fails
' the check, and a document with no slides passes.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

''' <summary>
''' 5-1-6 スライドショーでの自動表示時間経過で画面切り替えアニメーションをするよう設定されていることを確認
''' </summary>
''' <remarks></remarks>
Public Class Verifier5_1_6
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        ' 全てスライドのタイミングが自動的に変わるスライドであることを検証
        For Each slide As Presentation.Slide In MyBase.WorkDocument.Slides

            If slide.AlternateContent Is Nothing OrElse
                slide.AlternateContent.Choice Is Nothing OrElse
                slide.AlternateContent.Choice.Transition Is Nothing OrElse
                slide.AlternateContent.Choice.Transition.AdvanceAfterTime Is Nothing Then
                Return False
            End If
        Next


        Return True
    End Function
End Class
