' Compares the work and answer presentations slide by slide. It requires the same slide count, and
' for each index the same slide title and the same transition duration.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier2_6_2
    Inherits AbstractPresentationDocumentVerifier

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' 検証の実装を記述します。
    ''' </summary>
    ''' <returns>完全に検証が合格した場合は true を返します。</returns>
    Protected Overrides Function VerifyInner() As Boolean

        If WorkDocument.Slides.Count <> AnswerDocument.Slides.Count Then
            Return False
        End If
        For index As Integer = 0 To AnswerDocument.Slides.Count - 1
            Dim workSlide As Slide
            Dim answerSlide As Slide

            ' キャスト
            workSlide = WorkDocument.Slides(index)
            answerSlide = AnswerDocument.Slides(index)

            ' ページタイトルの一致確認
            If String.Equals(workSlide.SlideTitle, answerSlide.SlideTitle) = False Then
                Return False
            End If

            Dim workTran As Transition
            Dim answerTran As Transition

            ' The null-conditional makes the transition Nothing when a slide has no
            ' AlternateContent, so such a slide yields a Nothing duration.
            workTran = WorkDocument.Slides(index).AlternateContent?.Choice.Transition
            ' String.Equals treats two Nothing values as equal, so a work slide with no transition
            ' matches only an answer slide that also gives a Nothing duration.
            answerTran = AnswerDocument.Slides(index).AlternateContent?.Choice.Transition

            ' スライド一定自動切り替え時間チェック
            If String.Equals(workTran?.Duration, answerTran?.Duration) = False Then
                Return False
            End If
        Next

        Return True
    End Function

#Region "検証用共通関数"

#End Region
End Class
