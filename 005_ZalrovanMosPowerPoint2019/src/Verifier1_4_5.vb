' Checks one PowerPoint exercise step by comparing the learner's work presentation with the answer
' presentation on the slide found by its title. VerifyInner first needs equal picture counts and
' an audio element on the work slide. It then compares that audio's show-when-stopped and fill
' settings with the answer's, and requires that no slide count or repeat count is set. Last, it
' walks the work slide's timing tree down the main sequence through three levels of first parallel
' nodes and checks the innermost node's preset and timing values. Any failed check returns False
' at once.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier1_4_5
    Inherits AbstractPresentationDocumentVerifier
    ''' <summary>
    ''' Both the work and answer slide lookups use this title, so both presentations must have a
    ''' slide that carries it.
    ''' </summary>
    Private Const MeanTitleText As String = "ワイナリー訪問"


    ''' <summary>
    ''' Returns True only when every check below passes in order.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        '指定したスライド（タイトルで特定）を取得
        Dim targetSlide As PowerPoint2016Wrapper.Presentation.Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        Dim answerSlide As PowerPoint2016Wrapper.Presentation.Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' A picture-count mismatch fails before any audio is read; for example, 0 pictures in the
        ' work against 1 in the answer returns False.
        If targetSlide Is Nothing OrElse targetSlide.ShapeTree.Pictures.Count <> answerSlide.ShapeTree.Pictures.Count Then
            Return False
        End If
        Dim targetPicture As PowerPoint2016Wrapper.Presentation.Picture = targetSlide.ShapeTree.Pictures.FirstOrDefault()
        Dim answerPicture As PowerPoint2016Wrapper.Presentation.Picture = answerSlide.ShapeTree.Pictures.FirstOrDefault()

        ' Only the first audio element anywhere under each slide's XML is compared, and any others
        ' are ignored.
        Dim workAudio As Presentation.Audio = targetSlide.Source.Descendants(Of Presentation.Audio).FirstOrDefault
        Dim answerAudio As Presentation.Audio = answerSlide.Source.Descendants(Of Presentation.Audio).FirstOrDefault
        If workAudio Is Nothing Then
            Return False
        End If

        '停止中の表示設定を出題、解答で比較する
        If Not Me.IsSameVal_OpenXmlSimpleType(
            workAudio.CommonMediaNode.ShowWhenStopped,
            answerAudio.CommonMediaNode.ShowWhenStopped) Then
            Return False
        End If

        'スライド数の指定がないこと
        If workAudio.CommonMediaNode.SlideCount IsNot Nothing Then
            ' Any SlideCount value fails, so only an absent attribute passes.
            Return False
        End If
        '繰り返し回数の指定がないこと
        If workAudio.CommonMediaNode.CommonTimeNode.RepeatCount IsNot Nothing Then
            ' RepeatCount works the same way: even an explicit value fails, and only an absent
            ' attribute passes.
            Return False
        End If
        'Fillを出題と解答で比較
        If Not Me.IsSameVal_OpenXmlSimpleType(
            workAudio.CommonMediaNode.CommonTimeNode.Fill,
            answerAudio.CommonMediaNode.CommonTimeNode.Fill) Then
            Return False
        End If

        'アニメーションのタイミング情報を検証
        Dim aniData As PowerPoint2016Wrapper.Presentation.Timing = targetSlide.Timing
        ' Each link is tested before the next one is read, so the deep property chains below never
        ' dereference Nothing.
        If aniData Is Nothing Then Return False
        If aniData.TimeNodeList Is Nothing Then Return False
        If aniData.TimeNodeList.ParallelTimeNode Is Nothing Then Return False
        If aniData.TimeNodeList.ParallelTimeNode.CommonTimeNode Is Nothing Then Return False
        If aniData.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList Is Nothing Then Return False
        If aniData.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList.SequenceTimeNode Is Nothing Then Return False
        If aniData.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList.SequenceTimeNode.NextConditionList Is Nothing Then Return False


        Dim aniTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode
        Dim aniTimeNode2 As PowerPoint2016Wrapper.Presentation.CommonTimeNode
        Dim aniTimeNode3 As PowerPoint2016Wrapper.Presentation.CommonTimeNode
        Dim aniTimeNode4 As PowerPoint2016Wrapper.Presentation.CommonTimeNode

        Dim aniChild As PowerPoint2016Wrapper.Presentation.ChildTimeNodeList
        Dim aniChildP As PowerPoint2016Wrapper.Presentation.ParallelTimeNode
        Dim aNextCon As PowerPoint2016Wrapper.Presentation.NextConditionList
        ' This is the next-condition list of the root's sequence node, the same node whose common
        ' time node is read below.
        aNextCon = aniData.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList.SequenceTimeNode.NextConditionList

        ' An empty condition list fails, and the first condition must fire on OnNext, as the
        ' application writes it in the next-condition list.
        If aNextCon.FirstOrDefault() Is Nothing Then

            Return False
        ElseIf aNextCon.FirstOrDefault().Event <> Presentation.TriggerEventValues.OnNext Then

            Return False
        End If
        aNextCon = Nothing
        'シーケンスの値
        aniTimeNode = aniData.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList.SequenceTimeNode.CommonTimeNode
        If aniTimeNode Is Nothing Then Return False
        If aniTimeNode.NodeType <> Presentation.TimeNodeValues.MainSequence Then 'シーケンス1
            Return False
        End If
        ' Duration is compared as a string, so only the exact value "indefinite" passes.
        If aniTimeNode.Duration <> "indefinite" Then
            Return False
        End If
        If aniTimeNode.ChildTimeNodeList Is Nothing Then
            Return False
        End If

        If aniTimeNode.ChildTimeNodeList.ParallelTimeNodeList Is Nothing Then
            Return False
        End If
        If aniTimeNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault() Is Nothing Then
            Return False
        End If

        ' First level under the main sequence: only the first parallel node is taken, so effects
        ' in later entries are never reached.
        aniTimeNode2 = aniTimeNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault().CommonTimeNode

        If aniTimeNode2 Is Nothing Then
            Return False
        End If
        If aniTimeNode2.ChildTimeNodeList Is Nothing Then
            Return False
        End If
        If aniTimeNode2.ChildTimeNodeList.ParallelTimeNodeList Is Nothing Then
            Return False
        End If
        If aniTimeNode2.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault() Is Nothing Then
            Return False
        End If
        ' Second level: again only the first parallel child is followed.
        aniTimeNode3 = aniTimeNode2.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault().CommonTimeNode
        If aniTimeNode3 Is Nothing Then
            Return False
        End If
        If aniTimeNode3.ChildTimeNodeList Is Nothing Then
            Return False
        End If
        If aniTimeNode3.ChildTimeNodeList.ParallelTimeNodeList Is Nothing Then
            Return False
        End If
        If aniTimeNode3.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault() Is Nothing Then
            Return False
        End If
        ' Third level: this innermost node is where the preset and timing values are checked.
        aniTimeNode4 = aniTimeNode3.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault().CommonTimeNode
        If aniTimeNode4 Is Nothing Then
            Return False
        End If
        'IDの判定
        If aniTimeNode4.PresetSubtype <> 0 Then
            Return False
        End If
        If aniTimeNode4.PresetId <> 1 Then
            Return False
        End If
        If aniTimeNode4.PresetClass <> Presentation.TimeNodePresetClassValues.MediaCall Then
            Return False
        End If

        ' After the preset match, the node must also be an after-effect node with fill Hold.
        If aniTimeNode4.NodeType <> Presentation.TimeNodeValues.AfterEffect Then
            Return False
        End If
        If aniTimeNode4.Fill <> Presentation.TimeNodeFillValues.Hold Then
            Return False
        End If
        ' Only the presence of the innermost child list is required, and its contents are not
        ' compared.
        aniChild = aniTimeNode4.ChildTimeNodeList
        If aniChild Is Nothing Then
            Return False
        End If
        aniChildP = aniChild.FirstOrDefault()

        ' Reached only after every audio and timing condition above has held.
        Return True

    End Function
End Class
