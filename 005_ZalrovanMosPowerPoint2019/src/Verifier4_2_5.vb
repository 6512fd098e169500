Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
'''4.2.5
'''「New プログラム」の図を含むスライドに、コメントを追加して下さい。
'''</summary>
Public Class Verifier4_2_5
    Inherits AbstractPresentationDocumentVerifier

    Const MeanTitleText As String = "New プログラム"

    ''' <summary>
    ''' Checks the comments on the titled slide against the answer. The counts must be equal, then
    ''' the position and text of the first comment on each side must match.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'コメント数一致
        If workSlide.CommentList.Count <> answerSlide.CommentList.Count Then
            Return False
        End If

        ' Only the first comment is compared further. When there are several, the later ones count
        ' only toward the total above.
        Dim workComment As Comment = workSlide.CommentList.FirstOrDefault
        Dim answerComment As Comment = answerSlide.CommentList.FirstOrDefault

        'コメントの位置（ｘ,ｙ）が一致
        If workComment.Position.X <> answerComment.Position.X Then
            Return False
        End If

        If workComment.Position.Y <> answerComment.Position.Y Then
            Return False
        End If

        'コメントのテキストが一致
        If workComment.Text.Text.Equals(answerComment.Text.Text) = False Then
            ' The text must match exactly, including case and whitespace.
            Return False
        End If

        Return True
    End Function

End Class
