' Compares the comments on the slide found by its title with those on the answer slide. The lists
' must be the same length, and comments are paired by index, so the same comments in another order
' fail. In each pair, text and position must each be present on both sides or on neither. When
' both are present, the text must match and X and Y must match separately.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier1_4_2
    Inherits Zalrovan.Mos.Mos2016.Core.AbstractPresentationDocumentVerifier

    '「製造法による分類」のスライドを選択するための見出し
    Private Const MeanTitleText As String = "製造法による分類 "

    ''' <summary>
    ''' 指定されたスライド番号の設定を検証する
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '1.「製造法による分類」というタイトルのスライドを選択 
        Dim workSlide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False

        Dim answerSlide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        '4つのコメントがあることを確認

        'コメントの数が異なると
        If workSlide.CommentList Is Nothing OrElse workSlide.CommentList.Count <> answerSlide.CommentList.Count Then Return False

        ' The loop bound comes from the work list, which the count test has made equal in length
        ' to the answer list, so index i is valid for both.
        For i As Integer = 0 To workSlide.CommentList.Count - 1
            '作業ファイルのコメント
            Dim workComment = workSlide.CommentList(i)
            '解答ファイルのコメント
            Dim answerComment = answerSlide.CommentList(i)

            '4つのコメントの内容が ｢白ワイン..｣ ｢蒸留による..｣ ｢ロゼワイン..｣ ｢甘みの強い..｣ になっていることを確認
            If (workComment.Text Is Nothing) Xor (answerComment.Text Is Nothing) Then Return False
            If workComment.Text IsNot Nothing AndAlso answerComment.Text IsNot Nothing Then
                'テキストが異なると
                If Not workComment.Text.Text.Equals(answerComment.Text.Text) Then Return False
            End If


            '4つのコメントの配置を確認
            Dim workCommentPosition = workComment.Position
            Dim answerCommentPosition = answerComment.Position

            If (workCommentPosition Is Nothing) Xor (answerCommentPosition Is Nothing) Then Return False
            If workCommentPosition IsNot Nothing AndAlso answerCommentPosition IsNot Nothing Then
                'X座標が異なると
                If workCommentPosition.X <> answerCommentPosition.X Then Return False
                'Y座標が異なると
                If workCommentPosition.Y <> answerCommentPosition.Y Then Return False
            End If


        Next


        Return True

    End Function

End Class
