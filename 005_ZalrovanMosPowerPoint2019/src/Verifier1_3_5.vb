' Compares the slide transitions of the work presentation with those of the answer presentation,
' pairing slides by index. VerifyInner requires equal slide counts and that each work slide
' carries AlternateContent with both a Choice and a Fallback branch, then checks each branch's
' Transition against the answer's. IsSameTransition compares the prism effect's inversion, click
' advance, timed advance, speed, duration and the name of any start sound. Every optional part
' must be present in both or absent in both, and the first difference returns False.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports DocumentFormat.OpenXml.Presentation

''' <summary>
'''ジョブ1.3.5の検証を行います。
''' </summary>
Public Class Verifier1_3_5
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSoundName As String = "chimes.wav"
    ''' <summary>
    ''' 検証の内部処理を行います。
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean

        Dim WorkSlides = WorkDocument.Slides
        Dim AnswerSlides = AnswerDocument.Slides
        ' Slides are paired by position, so a differing count would leave slides unmatched; it
        ' fails at once.
        If Not WorkSlides.Count = AnswerSlides.Count Then Return False

        For index = 0 To WorkSlides.Count - 1
            Dim WorkSlide = WorkSlides(index)
            Dim AnswerSlide = AnswerSlides(index)

            Dim WorkAlternateContent = WorkSlide.AlternateContent
            If WorkAlternateContent Is Nothing Then Return False

            Dim WorkAlternateContentChoice = WorkAlternateContent.Choice
            If WorkAlternateContentChoice Is Nothing Then Return False

            Dim AnswerAlternateContentChoice = AnswerSlide.AlternateContent.Choice
            ' Is binds tighter than Xor, so this fails exactly when one side has a transition and
            ' the other does not: work has one and answer has none gives True Xor False, which
            ' returns False. When both are Nothing the branch passes without comparison.
            If WorkAlternateContentChoice.Transition Is Nothing Xor AnswerAlternateContentChoice.Transition Is Nothing Then Return False
            If Not WorkAlternateContentChoice.Transition Is Nothing Then
                If Not IsSameTransition(WorkAlternateContentChoice.Transition, AnswerAlternateContentChoice.Transition) Then Return False
            End If

            Dim WorkAlternateContentFallback = WorkAlternateContent.Fallback
            If WorkAlternateContentFallback Is Nothing Then Return False

            Dim AnswerAlternateContentFallback = AnswerSlide.AlternateContent.Fallback
            ' Same presence-then-content check as for the Choice branch, applied to the Fallback
            ' branch.
            If WorkAlternateContentFallback.Transition Is Nothing Xor AnswerAlternateContentFallback.Transition Is Nothing Then Return False
            If Not WorkAlternateContentFallback.Transition Is Nothing Then
                If Not IsSameTransition(WorkAlternateContentFallback.Transition, AnswerAlternateContentFallback.Transition) Then Return False
            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' スライドに設定されている内容と同じであるかを検証します。
    ''' </summary>
    ''' <param name="workTransition">作業対象のPresentationのスライドトランジション</param>
    ''' <param name="answerTransition">正解のPresentationのスライドトランジション</param>
    ''' <returns>検証結果</returns>
    Private Function IsSameTransition(workTransition As PowerPoint2016Wrapper.Presentation.Transition, answerTransition As PowerPoint2016Wrapper.Presentation.Transition) As Boolean

        ' プレゼンテーションスタイル プリズムであるかの確認
        If workTransition.PrismTransition Is Nothing Xor answerTransition.PrismTransition Is Nothing Then Return False
        ' The same Xor pattern guards each optional setting below: only when both sides hold a
        ' value are the values compared with Equals.
        If Not workTransition.PrismTransition Is Nothing Then
            If Not workTransition.PrismTransition.IsInverted.Equals(answerTransition.PrismTransition.IsInverted) Then Return False
        End If

        'マウスをクリックしたとき の確認 Falseであること（無しであること）
        If Not workTransition.AdvanceOnClick.Equals(answerTransition.AdvanceOnClick) Then Return False

        '次の時間が経過した後 の確認(秒指定があるかの確認)
        If workTransition.AdvanceAfterTime Is Nothing Xor answerTransition.AdvanceAfterTime Is Nothing Then Return False
        If Not workTransition.AdvanceAfterTime Is Nothing Then
            If Not workTransition.AdvanceAfterTime.Equals(answerTransition.AdvanceAfterTime) Then Return False
        End If

        '移行オプション 速度 の確認
        If Not workTransition.Speed.Equals(answerTransition.Speed) Then Return False

        '移行オプション 期間 の確認
        If workTransition.Duration Is Nothing Xor answerTransition.Duration Is Nothing Then Return False
        If Not workTransition.Duration Is Nothing Then
            If Not workTransition.Duration.Equals(answerTransition.Duration) Then Return False
        End If

        'サウンドアイコンが挿入されているか確認する PresentationStyleがPrismでない場合(Choiceタグでない場合)、サウンドアイコンの挿入は行えないため
        '以降の検証は行わない
        Dim WorkTransitionSoundAction = workTransition.Source.Elements(Of SoundAction).FirstOrDefault
        Dim AnswerTransitionSoundAction = answerTransition.Source.Elements(Of SoundAction).FirstOrDefault
        If WorkTransitionSoundAction Is Nothing Xor AnswerTransitionSoundAction Is Nothing Then Return False

        If Not WorkTransitionSoundAction Is Nothing Then

            'サウンドアイコンに紐づく音声ファイル rootにembedで埋め込んだchimes.wavがあることを確認する
            If WorkTransitionSoundAction.StartSoundAction Is Nothing Then Return False
            ' A work sound action without a StartSoundAction or Sound element fails; beyond that,
            ' only the Sound Name values are compared, not the embedded audio itself.
            If WorkTransitionSoundAction.StartSoundAction.Sound Is Nothing Then Return False
            If Not IsSameVal_OpenXmlSimpleType(WorkTransitionSoundAction.StartSoundAction.Sound.Name, AnswerTransitionSoundAction.StartSoundAction.Sound.Name, Nothing) Then Return False

        End If

        Return True

    End Function

End Class
