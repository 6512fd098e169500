' Compares the comments on the slide titled MeanTitleText in the work and answer documents, one by
' one in list order. Comment text must match exactly, and both sides must agree on whether text
' and a position exist. A position that differs from the answer is still accepted when the work
' value lies within a fixed inclusive range.
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Public Class Verifier2_2_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "過去5年間の受診状況"

    Protected Overrides Function VerifyInner() As Boolean
        ' 一致スライドが複数存在することは考慮しません。
        ' 最初にヒットしたものだけを比較します。
        Dim workSlide As Presentation.Slide =
            WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Presentation.Slide =
            AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' コメントの数が違ったらNG
        If workSlide.CommentList Is Nothing OrElse
            answerSlide.CommentList.Count <> workSlide.CommentList.Count Then
            ' Fails when the work slide has no comment list or the two lists differ in length.
            ' Equal lengths let the loop index both lists with the same i.
            Return False
        End If

        ' コメントの数だけループする
        For i = 0 To workSlide.CommentList.Count - 1
            Dim workComment As Presentation.Comment = workSlide.CommentList(i)
            Dim answerComment As Presentation.Comment = answerSlide.CommentList(i)

            ' テキスト情報の有無が異なっていたらNG
            If (workComment.Text Is Nothing) Xor
                (answerComment.Text Is Nothing) Then
                ' Text presence must agree before the content is compared.
                Return False
            End If
            ' 両方あれば内容を比較
            If workComment.Text IsNot Nothing AndAlso
                answerComment.Text IsNot Nothing AndAlso
                workComment.Text.Text.Equals(answerComment.Text.Text) = False Then
                Return False
            End If

            ' 座標情報の有無が異なっていたらNG
            If (workComment.Position Is Nothing) Xor
                 (answerComment.Position Is Nothing) Then
                Return False
            End If
            ' 両方あれば内容も比較
            If workComment.Position IsNot Nothing AndAlso
                workComment.Position.X <> answerComment.Position.X Then
                ' 許容範囲内かどうか
                If workComment.Position.X < 2627L OrElse
                     workComment.Position.X > 7147L Then
                    ' A differing X passes only within 2627 to 7147 inclusive. With an answer X of
                    ' 3000, a work X of 5000 passes and 8000 fails. An X equal to the answer's
                    ' skips the range test.
                    Return False
                End If
            End If

            If workComment.Position IsNot Nothing AndAlso
                workComment.Position.Y <> answerComment.Position.Y Then
                ' 許容範囲内かどうか
                If workComment.Position.Y < 445L OrElse
                     workComment.Position.Y > 920L Then
                    ' Y follows the same rule with the range 445 to 920. The Xor above ensures the
                    ' answer position exists whenever the work position does.
                    Return False
                End If
            End If
        Next

        Return True
    End Function
End Class
