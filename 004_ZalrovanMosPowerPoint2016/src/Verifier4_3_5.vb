' Verifies that every slide has the same wipe transition as the answer. VerifyInner first requires
' equal slide counts. It then walks the answer slides and passes each one's titles to
' IsSameWipePageTransition, which finds the matching slide in both documents and compares their
' transitions and wipe direction. The first mismatch stops the walk.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_3_5
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' すべてのスライドに「ワイプ」ページ切り替えを設定
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean
        ' 全てのスライドに設定
        If WorkDocument.Slides.Count <> AnswerDocument.Slides.Count Then
            Return False
        End If

        For Each s As Slide In AnswerDocument.Slides
            If Not IsSameWipePageTransition(s.SlideTitle, s.CenteredTitle) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' A slide is matched by its slide title when it has one, otherwise by its centered title. The
    ''' same lookup is used for both documents.
    ''' </summary>
    Private Function IsSameWipePageTransition(slideTitle As String, centeredTitle As String) As Boolean
        Dim workSlide As Slide = Nothing
        Dim answerSlide As Slide = Nothing

        ' スライドタイトル
        If Not String.IsNullOrEmpty(slideTitle) Then
            workSlide = WorkDocument.Slides.GetBySlideTitle(slideTitle)
            answerSlide = AnswerDocument.Slides.GetBySlideTitle(slideTitle)
        Else
            workSlide = WorkDocument.Slides.GetByCenteredTitle(centeredTitle)
            answerSlide = AnswerDocument.Slides.GetByCenteredTitle(centeredTitle)
        End If

        If workSlide Is Nothing Then
            Return False
        End If

        ' 存在チェック
        If (workSlide.Transition Is Nothing Xor answerSlide.Transition Is Nothing) Then
            ' A transition on only one of the two slides is a mismatch.
            Return False
        Else
            ' When neither slide has a transition, they count as equal, so slides the answer
            ' leaves plain must stay plain.
            If workSlide.Transition Is Nothing AndAlso answerSlide.Transition Is Nothing Then
                Return True
            End If
        End If

        ' ワイプチェック
        If (workSlide.Transition.WipeTransition Is Nothing Xor answerSlide.Transition.WipeTransition Is Nothing) Then
            Return False
        End If

        ' The wipe direction must equal the answer's, so a wipe with a different direction fails.
        If Not IsSameVal_OpenXmlSimpleType(workSlide.Transition.WipeTransition.Direction,
                                           answerSlide.Transition.WipeTransition.Direction,
                                           Nothing) Then
            Return False
        End If

        Return True
    End Function
End Class
