' Checks the strips transition on the slides whose titles are in MeanTitleTextList, and its
' absence everywhere else. VerifyInner first calls IsSamePageTransition for each listed title,
' comparing the work slide's transition with the answer slide of the same title. It then scans
' every work slide whose SlideTitle or CenteredTitle is not listed, and fails if any of them
' carries a strips transition.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier3_7_4
    Inherits AbstractPresentationDocumentVerifier

    Private Shared ReadOnly MeanTitleTextList As New List(Of String)(New String() {
        "Taro Yamada 略歴", "Taro Yamada個展日程"
    })

    Protected Overrides Function VerifyInner() As Boolean
        '対象スライドのページ切り替えを検証
        For Each workSlideTitle In MeanTitleTextList
            If Not IsSamePageTransition(workSlideTitle) Then Return False
        Next

        '対象外のスライドに切り替え「分割」が設定されていないことを検証
        For Each workSlide In WorkDocument.Slides
            If MeanTitleTextList.Contains(workSlide.SlideTitle) OrElse
                MeanTitleTextList.Contains(workSlide.CenteredTitle) Then
                Continue For
            End If

            ' A slide without a Transition raises NullReferenceException here. It is swallowed, so
            ' that slide counts as having no strips transition.
            Try
                If workSlide.Transition.StripsTransition IsNot Nothing Then Return False
            Catch ex As NullReferenceException
            End Try
        Next

        Return True
    End Function


    Private Function IsSamePageTransition(slideTitle As String) As Boolean
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(slideTitle)
        If workSlide Is Nothing Then Return False

        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(slideTitle)
        If workSlide.Transition Is Nothing Xor answerSlide.Transition Is Nothing Then Return False
        If workSlide.Transition Is Nothing AndAlso answerSlide.Transition Is Nothing Then Return True

        If workSlide.Transition.StripsTransition Is Nothing Xor answerSlide.Transition.StripsTransition Is Nothing Then Return False
        ' When both sides lack a strips transition the slides count as a match, even if their
        ' other transition types differ. Otherwise only Direction is compared.
        If workSlide.Transition.StripsTransition Is Nothing AndAlso answerSlide.Transition.StripsTransition Is Nothing Then Return True

        If Not workSlide.Transition.StripsTransition.Direction =
            answerSlide.Transition.StripsTransition.Direction Then
            Return False
        End If

        Return True
    End Function

End Class
