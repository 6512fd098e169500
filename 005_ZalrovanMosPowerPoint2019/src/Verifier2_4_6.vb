Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' すべてのスライドに、画面切り替えのタイミング(自動切り替え12秒、継続時間1.5秒)を設定する
''' </summary>
Public Class Verifier2_4_6
    Inherits Zalrovan.Mos.Mos2016.Core.AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' Every slide is checked. A single slide that fails fails the whole deck.
        For Each workSlide In Me.WorkDocument.Slides
            ' Both the Choice and the Fallback branch of the transition's AlternateContent are
            ' checked.
            Dim alternateContent = workSlide.AlternateContent()
            If alternateContent Is Nothing Then
                Return False
            End If

            ' pp2013では、<mc:AlternateContent>内に<mc:Choice>と<mc:Fallback>があり、
            ' それぞれ妥当になるらしい
            Dim choiceTrans As Transition = alternateContent.Choice.Transition

            ' pp2013: 画面の切り替え -> ページ送り -> 画面切り替えの解除
            ' pp2016以降: 画面切り替え -> 画面の切り替え -> ページ送りのタイミング
            If choiceTrans.PrismTransition IsNot Nothing Then
                Return False
            End If

            ' pp2013: 画面の切り替え -> 効果のタイミング -> マウスのワンクリック前
            ' pp2016以降: 画面切り替え -> 画面の切り替え -> クリック時
            If choiceTrans.AdvanceOnClick = True Then
                Return False
            End If

            ' pp2013: 画面の切り替え -> 効果のタイミング -> 自動切り替え間隔
            ' pp2016以降: 画面切り替え -> 画面の切り替え -> 自動（経過時間を指定）
            If Not String.Equals("12000", choiceTrans.AdvanceAfterTime) Then
                ' Times are in milliseconds and compared as exact text: 12000 means 12
                ' seconds.
                Return False
            End If

            ' pp2013: 画面の切り替え -> 効果のオプション -> 選択しない
            ' pp2016以降: 画面切り替え -> 画面の切り替え -> 速度の指定なし
            If Not choiceTrans.Source.Speed Is Nothing Then
                Return False
            End If

            ' pp2016以降: 画面切り替え -> タイミング -> 継続時間
            If Not String.Equals("1500", choiceTrans.Duration) Then
                ' 1500 means a duration of 1.5 seconds. Duration is checked only on the Choice
                ' branch.
                Return False
            End If

            choiceTrans = Nothing

            ' ↓fallback

            Dim fallbackTrans As Transition = alternateContent.Fallback.Transition

            ' pp2013: 画面の切り替え -> 効果のオプション -> 選択しない
            ' pp2016以降: 画面切り替え -> 画面の切り替え -> 速度の指定なし
            If Not fallbackTrans.Source.Speed Is Nothing Then
                Return False
            End If
            ' pp2013: 画面の切り替え -> 効果のタイミング -> マウスのワンクリック前
            ' pp2016以降: 画面切り替え -> 画面の切り替え -> クリック時
            If fallbackTrans.AdvanceOnClick = True Then
                Return False
            End If

            ' pp2013: 画面の切り替え -> 効果のタイミング -> 自動切り替え間隔
            ' pp2016以降: 画面切り替え -> 画面の切り替え -> 自動（経過時間を指定）
            If Not String.Equals("12000", fallbackTrans.AdvanceAfterTime) Then
                Return False
            End If

            fallbackTrans = Nothing

        Next

        Return True
    End Function

End Class
