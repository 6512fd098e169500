' Checks slide order. The work and answer presentations must have the same number of slides, and
' then the base class IsSameSlideOrder is given TitleList, the eight titles in their expected
' order.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier4_6_3
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' IsSameSlideOrder receives the titles in this order, so reordering the entries changes the
    ''' check.
    ''' </summary>
    Private TitleList As New List(Of String) From {
        "リニューアルオープン",
        "リニューアルのポイント",
        "行き届いたサービス",
        "上質な設備を備えた客室",
        "会員制スポーツクラブ",
        "名門エステサロン",
        "リニューアルオープンキャンペーン1",
        "リニューアルオープンキャンペーン2"
    }

    ''' <summary>
    ''' メインの判定処理（判定対象について記述）<br/>
    ''' 必ず継承しなければいけないオーバーライドメソッドです。
    ''' </summary>
    ''' <returns>正答なら true を返却</returns>
    ''' <remarks>共通の判定処理は AbstractVerifier.IsSuccess に記述されています。</remarks>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide = WorkDocument.Slides
        Dim answerSlide = AnswerDocument.Slides

        If workSlide.Count <> answerSlide.Count Then
            ' スライド数が異なっていたら異常
            Return False
        ElseIf Not IsSameSlideOrder(TitleList) Then
            Return False
        End If

        Return True
    End Function
End Class
