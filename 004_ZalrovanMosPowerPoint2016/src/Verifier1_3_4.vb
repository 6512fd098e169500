' Walks every slide of the work document and requires each slide's transition to appear both as
' the AlternateContent choice and as its fallback. The choice transition must be slow, have the
' duration constant, play the sound named by the constant and hold a switch transition pointing
' right. The fallback must be a slow fade with the same sound. Expected values come only from the
' constants, and the answer document is not read. The first slide that breaks a rule makes the
' result False, and a document with no slides passes.
Option Strict On

Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Office2010.PowerPoint
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports DocumentFormat.OpenXml

Public Class Verifier1_3_4
    Inherits AbstractPresentationDocumentVerifier
    ''' <summary>
    ''' Compared as a string with the transition's Duration attribute, so the text must match
    ''' exactly.
    ''' </summary>
    Private Const DurationTime As String = "1250"
    Private Const SoundFileName As String = "chimes.wav"

    ''' <summary>
    ''' 指定されたスライド番号の設定を検証する
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '1.すべてのスライドの画面切り替えを確認
        Dim workSlides = WorkDocument.Slides
        For Each slide In workSlides

            'Base
            Dim baseAc = slide.AlternateContent
            If baseAc Is Nothing Then Return False
            Dim baseTran = baseAc.Choice.Transition

            'スライド切り替え速度を[遅く]にしていないと
            If baseTran.Speed <> TransitionSpeedValues.Slow Then Return False
            '自動[クリック時]を1.25に設定していないと
            If Not DurationTime.Equals(baseTran.Duration) Then Return False

            'Base-音声設定タグ
            Dim workStartSoundAction = baseTran.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.StartSoundAction)().FirstOrDefault()
            If workStartSoundAction Is Nothing Then Return False
            If workStartSoundAction.Sound Is Nothing Then Return False
            'CreateWavから作成したファイル名と異なると
            If Not workStartSoundAction.Sound.Name.Value.Equals(SoundFileName) Then Return False

            'MSのアニメーション設定タグ
            If baseTran.Source.Elements(Of SwitchTransition)().FirstOrDefault() Is Nothing Then Return False
            If baseTran.Source.Elements(Of SwitchTransition)().FirstOrDefault().Direction Is Nothing Then Return False
            '「右」でないと
            If baseTran.Source.Elements(Of SwitchTransition)().FirstOrDefault().Direction.Value <> DocumentFormat.OpenXml.Office2010.PowerPoint.TransitionLeftRightDirectionTypeValues.Right Then Return False

            baseTran = Nothing

            'Fallback
            Dim fallbackTran = baseAc.Fallback.Transition
            'フェードでないと
            If Not fallbackTran.IsFade Then Return False
            If fallbackTran.Speed <> TransitionSpeedValues.Slow Then Return False

            '設定値が異なると
            Dim fallbackStartSoundAction = fallbackTran.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.StartSoundAction)().FirstOrDefault()
            If fallbackStartSoundAction Is Nothing Then Return False
            If fallbackStartSoundAction.Sound Is Nothing Then Return False
            If Not fallbackStartSoundAction.Sound.Name.Value.Equals(SoundFileName) Then Return False

            fallbackTran = Nothing

        Next


        Return True


    End Function

End Class
