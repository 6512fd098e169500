' Verifies that the second picture on the titled slide, taken as the audio shape, is wired into
' the slide timing as one click-triggered playback with volume 80000 and slide count 999. The
' check walks the timing tree top-down: the root parallel node, the main sequence, its single
' click group, that group's single child, and that child's single effect node. At each level it
' tests fill, delay, node type and preset fields. Last, the audio media node is found among the
' root child list's elements by matching its shape target id to the picture's id. The first failed
' test returns False.
Imports Zalrovan.Mos.Mos2016.Core
Imports DocumentFormat.OpenXml

Public Class Verifier5_5_4
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanTitleText As String = "ペットは家族！"
    Private Const commandText As String = "playFrom(0.0)"

    ''' <summary>
    ''' 検証の実装
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean

        Dim sl As PowerPoint2016Wrapper.Presentation.Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If sl Is Nothing Then
            Return False
        End If

        ' Index 1 takes the second picture in shape-tree order, so a slide with fewer than two
        ' pictures fails.
        Dim audio = sl.ShapeTree.Pictures.ElementAtOrDefault(1)
        If audio Is Nothing Then
            Return False
        End If

        ' The drawing id is turned into text here so it can be matched against the shape target's
        ' id at the end.
        Dim audioId As String = audio.NonVisualPictureProperties.NonVisualDrawingProperties.Id.ToString()

        If sl.Timing Is Nothing Then
            Return False
        End If
        Dim t = sl.Timing
        If t.TimeNodeList Is Nothing Then
            Return False
        End If
        If t.TimeNodeList.ParallelTimeNode Is Nothing Then
            Return False
        End If

        If t.TimeNodeList.ParallelTimeNode.CommonTimeNode Is Nothing Then
            Return False
        End If
        If t.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList Is Nothing Then
            Return False
        End If

        ' 継続時間
        If t.TimeNodeList.ParallelTimeNode.CommonTimeNode.Duration <> "indefinite" Then
            Return False
        End If
        ' 再始動
        If t.TimeNodeList.ParallelTimeNode.CommonTimeNode.Source.Restart.Value <> Presentation.TimeNodeRestartValues.Never Then
            Return False
        End If
        ' ノードの種類
        If t.TimeNodeList.ParallelTimeNode.CommonTimeNode.NodeType <> Presentation.TimeNodeValues.TmingRoot Then
            Return False
        End If


        ' The root node is kept because the final audio search looks in the root's child list, not
        ' inside the main sequence.
        Dim rootCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode = t.TimeNodeList.ParallelTimeNode.CommonTimeNode
        Dim mainSequence As PowerPoint2016Wrapper.Presentation.SequenceTimeNode = rootCommonTimeNode.ChildTimeNodeList.SequenceTimeNode
        If mainSequence Is Nothing Then
            Return False
        End If
        ' 前への条件
        Dim previousConditions = mainSequence.Source.Elements(Of Presentation.PreviousConditionList).FirstOrDefault()
        If previousConditions Is Nothing Then
            Return False
        End If

        '次への自動連係
        Dim nextConditions = mainSequence.Source.Elements(Of Presentation.NextConditionList).FirstOrDefault()
        If nextConditions Is Nothing Then
            Return False
        End If

        '継続時間 不定 ノードの種類 メインシーケンス
        If mainSequence.CommonTimeNode Is Nothing Then
            Return False
        End If

        If mainSequence.CommonTimeNode.Duration <> "indefinite" Then
            Return False
        End If

        ' ノードの種類
        If mainSequence.CommonTimeNode.NodeType <> Presentation.TimeNodeValues.MainSequence Then
            Return False
        End If

        ' 音楽
        Dim mainSequenceCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode = mainSequence.CommonTimeNode
        If mainSequenceCommonTimeNode.ChildTimeNodeList Is Nothing Then
            Return False
        End If

        ' 数
        If mainSequenceCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList.Count <> 1 Then
            Return False
        End If

        Dim clickGroup = mainSequenceCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault()

        If clickGroup.CommonTimeNode Is Nothing Then
            Return False
        End If
        Dim clickGroupCommonTimeNode = clickGroup.CommonTimeNode
        ' 補完開始
        If clickGroupCommonTimeNode.Fill <> Presentation.TimeNodeFillValues.Hold Then
            Return False
        End If

        ' 開始条件
        If clickGroupCommonTimeNode.StartConditionList Is Nothing Then
            Return False
        End If

        ' クリック時
        Dim clickGroupStartConditions = clickGroupCommonTimeNode.StartConditionList
        ' A start condition with an indefinite delay makes the group wait for a click.
        If clickGroupStartConditions.FirstOrDefault(Function(c) c.Delay IsNot Nothing AndAlso c.Delay.Equals("indefinite")) Is Nothing Then
            Return False
        End If

        '音楽
        Dim startAudio = mainSequence.CommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault().CommonTimeNode.StartConditionList
        ' This search is stricter than the one above because a single condition must have both the
        ' indefinite delay and the OnBegin event.
        If startAudio.FirstOrDefault(Function(c) c.Delay IsNot Nothing AndAlso c.Delay.Equals("indefinite") AndAlso c.[Event] = Presentation.TriggerEventValues.OnBegin) Is Nothing Then
            Return False
        End If


        ' オーディオのタイム

        ' 数
        If clickGroup.CommonTimeNode.ChildTimeNodeList Is Nothing Then
            Return False
        End If
        ' As with the click group, a second node at this level fails.
        If clickGroup.CommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList.Count <> 1 Then
            Return False
        End If
        Dim audioTime = clickGroup.CommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault()

        If audioTime.CommonTimeNode Is Nothing Then
            Return False
        End If
        Dim audioTimeCommon = audioTime.CommonTimeNode
        ' 補完開始
        If audioTimeCommon.Fill <> Presentation.TimeNodeFillValues.Hold Then
            Return False
        End If

        ' 開始条件
        If audioTimeCommon.StartConditionList Is Nothing Then
            Return False
        End If

        ' 遅延　0
        Dim startAudioTime = audioTimeCommon.StartConditionList
        ' A delay of "0" starts the node as soon as its parent starts, and the comparison is on
        ' text.
        If startAudioTime.FirstOrDefault(Function(c) c.Delay IsNot Nothing AndAlso c.Delay.Equals("0")) Is Nothing Then
            Return False
        End If

        ' オーディオのタイム
        Dim mainChild = audioTimeCommon.ChildTimeNodeList
        If mainChild Is Nothing Then
            Return False
        End If
        '数
        If mainChild.ParallelTimeNodeList.Count <> 1 Then
            Return False
        End If
        ' The count test above guarantees that this returns a node.
        Dim mainChildTimeNode = mainChild.ParallelTimeNodeList.FirstOrDefault()
        Dim audioTimeMainCommon = mainChildTimeNode.CommonTimeNode
        If audioTimeMainCommon Is Nothing Then
            Return False
        End If
        ' 補完開始 (開始)
        If audioTimeMainCommon.Fill <> Presentation.TimeNodeFillValues.Hold Then
            Return False
        End If
        ' ノードの種類
        If audioTimeMainCommon.NodeType Then
            Return False
        End If

        ' プリセットの分類
        If audioTimeMainCommon.PresetClass Then
            Return False
        End If

        ' プリセットID
        If audioTimeMainCommon.PresetId <> 2 Then
            Return False
        End If

        ' プリセットのサブタイプ
        If audioTimeMainCommon.PresetSubtype <> 8 Then
            Return False
        End If

        ' 開始条件
        If audioTimeMainCommon.StartConditionList Is Nothing Then
            Return False
        End If

        ' 遅延　0
        Dim audioTimeStart = audioTimeMainCommon.StartConditionList
        If audioTimeStart.FirstOrDefault(Function(c) c.Delay IsNot Nothing AndAlso c.Delay.Equals("0")) Is Nothing Then
            Return False
        End If

        ' Only direct audio children of the root's child list are searched. For each one, the
        ' first descendant shape target is compared by its text id with the picture's id, so an
        ' audio node that targets a different shape is not accepted.
        Dim audioFinalElement = rootCommonTimeNode.ChildTimeNodeList.Source.Elements(Of Presentation.Audio)().FirstOrDefault(Function(p) p.Descendants(Of Presentation.ShapeTarget)().FirstOrDefault() IsNot Nothing AndAlso p.Descendants(Of Presentation.ShapeTarget)().FirstOrDefault().ShapeId IsNot Nothing AndAlso p.Descendants(Of Presentation.ShapeTarget)().FirstOrDefault().ShapeId.Value.Equals(audioId))

        ' 手順5 対象のオーディオ
        If audioFinalElement Is Nothing Then
            Return False
        End If

        ' 手順5  音量
        If audioFinalElement.CommonMediaNode Is Nothing Then
            Return False
        End If

        ' Media volume counts thousandths of a percent, so 80000 means 80%.
        If audioFinalElement.CommonMediaNode.Volume Is Nothing OrElse audioFinalElement.CommonMediaNode.Volume.Value <> 80000 Then
            Return False
        End If
        ' スライド数
        If audioFinalElement.CommonMediaNode.SlideCount Is Nothing Then
            Return False
        End If
        ' The slide count must be exactly 999, and a missing attribute already failed above rather
        ' than falling back to a default.
        If audioFinalElement.CommonMediaNode.SlideCount.Value <> 999 Then
            Return False
        End If


        'OK
        Return True
    End Function

End Class
