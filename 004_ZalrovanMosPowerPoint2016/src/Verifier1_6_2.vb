' Checks that the slides named in MeanTitleTextList carry the same Doors transition as the answer
' slides, including its duration, speed and direction and the speed and fade setting of its
' fallback. VerifyInnerMistake checks that no other slide has an AlternateContent, meaning no
' transition was added to other slides.
Imports Zalrovan.Mos.Mos2016.Core

''' <summary>
'''   1.6.2 画面切り替えの効果をつける
''' </summary>
Public Class Verifier1_6_2
    Inherits AbstractPresentationDocumentVerifier

    Private Shared ReadOnly MeanTitleTextList As New List(Of String) From {"会員制スポーツクラブ", "名門エステサロン"}

    Protected Overrides Function VerifyInner() As Boolean
        'テスト対象のスライドの取得
        For Each targetText In MeanTitleTextList
            ' Every listed title must pass; one mismatch fails the whole task.
            If Not IsSamePageTransition(targetText) Then
                Return False
            End If
        Next

        Return True
    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        For Each slide In WorkDocument.Slides
            ' 2つだけAlternateContentを持っているためスキップ。
            If slide.SlideTitle IsNot Nothing AndAlso MeanTitleTextList.Contains(slide.SlideTitle) Then
                Continue For
            End If
            If slide.AlternateContent IsNot Nothing Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Function IsSamePageTransition(slideTitle As String) As Boolean
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(slideTitle)

        If workSlide Is Nothing Then
            Return False
        End If

        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(slideTitle)

        ' Fails when only one of the two slides has an AlternateContent.
        If (workSlide.AlternateContent Is Nothing) Xor (answerSlide.AlternateContent Is Nothing) Then
            Return False
        End If

        ' When neither slide has one, there is no transition to compare, so the slide counts as
        ' matching.
        If workSlide.AlternateContent Is Nothing AndAlso answerSlide.AlternateContent Is Nothing Then
            Return True
        End If

        Dim workAlternateContent = workSlide.AlternateContent

        If workAlternateContent.Choice Is Nothing Then
            Return False
        End If
        ' The Choice branch holds the transition form read by newer readers, and its Transition
        ' must exist.
        Dim workTransition = workAlternateContent.Choice.Transition
        If workTransition Is Nothing Then
            Return False
        End If

        Dim answerAlternateContent = answerSlide.AlternateContent
        Dim answerTransition = answerAlternateContent.Choice.Transition

        If Not workTransition.Duration.Equals(answerTransition.Duration) Then
            Return False
        End If

        If Not workTransition.Speed = answerTransition.Speed Then
            Return False
        End If

        ' Only a DoorsTransition among the direct children of the Choice transition is accepted;
        ' any other effect fails here.
        Dim workDoorTransition = workTransition.Source.Elements(Of DocumentFormat.OpenXml.Office2010.PowerPoint.DoorsTransition).FirstOrDefault
        If workDoorTransition Is Nothing Then
            Return False
        End If

        Dim answerDoorTransition = answerTransition.Source.Elements(Of DocumentFormat.OpenXml.Office2010.PowerPoint.DoorsTransition).FirstOrDefault
        If Not IsSameVal_OpenXmlSimpleType(workDoorTransition.Direction, answerDoorTransition.Direction, Nothing) Then
            Return False
        End If

        ' The Fallback branch must also exist, because its transition is compared separately from
        ' the Choice.
        If workAlternateContent.Fallback Is Nothing Then
            Return False
        End If
        Dim fallbackTransition = workAlternateContent.Fallback.Transition
        If fallbackTransition Is Nothing Then
            Return False
        End If

        Dim answerFallBackTransition = answerSlide.AlternateContent.Fallback.Transition
        If Not fallbackTransition.Speed = answerFallBackTransition.Speed Then
            Return False
        End If
        ' Xor fails when exactly one of the two fallbacks is a fade.
        If fallbackTransition.IsFade Xor answerFallBackTransition.IsFade Then
            Return False
        End If

        workAlternateContent = Nothing
        Return True
    End Function

End Class
