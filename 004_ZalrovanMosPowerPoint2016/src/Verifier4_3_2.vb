' Checks the audio settings and the media animation on the slide found by its centered title.
' VerifyInner compares picture counts, then the first picture's fade-in and fade-out durations
' from its media extension, then the first audio element's show-when-stopped flag, all against the
' answer presentation. The animation timing is checked in the work file only, against fixed
' expected values. It descends the timing tree level by level with a null check before each step,
' so any missing level returns False instead of failing further down.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' Task4
''' </summary>
Public Class Verifier4_3_2
    Inherits Mos2016.Core.AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "ライフプラニング　キャンペーン"

#Region "Intenal Methods"

    Protected Overrides Function VerifyInner() As Boolean
        '
        ' Slideを取得
        '
        Dim workSlide As Slide
        Dim answerSlide As Slide

        ' Lookup is by centered title rather than ordinary slide title, and the work slide's
        ' absence is tested only after both lookups.
        workSlide = Me.WorkDocument.Slides.GetByCenteredTitle(MeanTitleText)
        answerSlide = Me.AnswerDocument.Slides.GetByCenteredTitle(MeanTitleText)

        '
        ' Pictureの数を比較
        '
        If workSlide Is Nothing Then Return False
        If workSlide.ShapeTree.Pictures.Count <> answerSlide.ShapeTree.Pictures.Count Then Return False

        Dim workPicture As Picture
        Dim answerPicture As Picture

        workPicture = workSlide.ShapeTree.Pictures.FirstOrDefault()
        answerPicture = answerSlide.ShapeTree.Pictures.FirstOrDefault()

        Dim workMedia As P14.Media
        Dim answerMedia As P14.Media

        ' The media node comes from the first extension of the picture's application non-visual
        ' properties, and the fade durations below are compared as strings.
        workMedia = workPicture.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties.ExtensionList.FirstOrDefault().Media
        answerMedia = answerPicture.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties.ExtensionList.FirstOrDefault().Media

        ' フェードイン・アウトの時間を比較
        If String.Equals(workMedia.MediaFade.InDuration, answerMedia.MediaFade.InDuration) = False Then Return False
        If String.Equals(workMedia.MediaFade.OutDuration, answerMedia.MediaFade.OutDuration) = False Then Return False

        ' 音楽が停止中に表示を比較
        Dim workAudio As DocumentFormat.OpenXml.Presentation.Audio
        Dim answerAudio As DocumentFormat.OpenXml.Presentation.Audio

        ' The first audio element found anywhere under the slide is used. Its show-when-stopped
        ' value is compared through the inherited IsSameVal_OpenXmlSimpleType.
        workAudio = workSlide.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.Audio).FirstOrDefault()
        answerAudio = answerSlide.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.Audio).FirstOrDefault()

        If Me.IsSameVal_OpenXmlSimpleType(workAudio.CommonMediaNode.ShowWhenStopped, answerAudio.CommonMediaNode.ShowWhenStopped, Nothing) = False Then Return False

        ' 設定したアニメーションを比較
        ' Animation Pane: When Previous Event = "With previous"
        '                 When Previous Start = "With previous", Start = "Start Effects"
        '                 Start = "On Click"
        Dim workTiming As Timing

        ' From here on only the work document's timing is inspected, so the expected structure is
        ' fixed in code: timing, time-node list, root parallel node, its common node and its child
        ' list.
        workTiming = workSlide.Timing

        If workTiming Is Nothing Then Return False
        If workTiming.TimeNodeList Is Nothing Then Return False
        If workTiming.TimeNodeList.ParallelTimeNode Is Nothing Then Return False
        If workTiming.TimeNodeList.ParallelTimeNode.CommonTimeNode Is Nothing Then Return False
        If workTiming.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList Is Nothing Then Return False

        ' Animation Paneの1行目
        If workTiming.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList.SequenceTimeNode Is Nothing Then Return False
        ' The root's child sequence node must have a next-condition list with at least one entry
        ' before that entry's event is read.
        Dim workNextConditionList As NextConditionList = workTiming.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList.SequenceTimeNode.NextConditionList
        If workNextConditionList Is Nothing Then Return False
        If workNextConditionList.FirstOrDefault() Is Nothing Then Return False
        ' The main sequence must advance on the next event, as the application writes it in
        ' the next-condition list.
        If workNextConditionList.FirstOrDefault().Event <> DocumentFormat.OpenXml.Presentation.TriggerEventValues.OnNext Then Return False

        ' Animation Paneの2行目
        Dim workCommonTimeNode As CommonTimeNode
        If workTiming.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList.SequenceTimeNode.CommonTimeNode Is Nothing Then Return False
        workCommonTimeNode = workTiming.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList.SequenceTimeNode.CommonTimeNode
        ' The sequence's own common node must be the main sequence, and its duration must equal
        ' the literal string indefinite.
        If workCommonTimeNode.NodeType <> DocumentFormat.OpenXml.Presentation.TimeNodeValues.MainSequence Then Return False
        If workCommonTimeNode.Duration <> "indefinite" Then Return False
        If workCommonTimeNode.ChildTimeNodeList Is Nothing Then Return False
        If workCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList Is Nothing Then Return False
        If workCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault() Is Nothing Then Return False

        ' Animation Paneの3行目
        If workCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault().CommonTimeNode Is Nothing Then Return False
        ' Two further levels of first parallel nodes are descended, each with the same null
        ' checks, to reach the node that holds the effect.
        Dim workChildCommonTimeNode As CommonTimeNode = workCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault().CommonTimeNode
        If workChildCommonTimeNode.ChildTimeNodeList Is Nothing Then Return False
        If workChildCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList Is Nothing Then Return False
        If workChildCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault() Is Nothing Then Return False

        If workChildCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault().CommonTimeNode Is Nothing Then Return False
        Dim workSubChildCommonTimeNode As CommonTimeNode = workChildCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault().CommonTimeNode
        If workSubChildCommonTimeNode.ChildTimeNodeList Is Nothing Then Return False
        If workSubChildCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList Is Nothing Then Return False
        If workSubChildCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault() Is Nothing Then Return False

        Dim workEmphasisCommonTimeNode As CommonTimeNode = workSubChildCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault().CommonTimeNode
        If workEmphasisCommonTimeNode Is Nothing Then Return False
        ' The effect node must match five fixed attributes: subtype 0, preset id 1, preset class
        ' media call, node type after-effect and fill hold. Any one that differs fails the task.
        If workEmphasisCommonTimeNode.PresetSubtype <> 0 Then Return False                              ' 常に０
        If workEmphasisCommonTimeNode.PresetId <> 1 Then Return False                                   ' 1
        If workEmphasisCommonTimeNode.PresetClass <> DocumentFormat.OpenXml.Presentation.TimeNodePresetClassValues.MediaCall Then Return False ' mediacall
        If workEmphasisCommonTimeNode.NodeType <> DocumentFormat.OpenXml.Presentation.TimeNodeValues.AfterEffect Then Return False                       ' afterEffect
        If workEmphasisCommonTimeNode.Fill <> DocumentFormat.OpenXml.Presentation.TimeNodeFillValues.Hold Then Return False ' hold

        Return True
    End Function

#End Region

End Class
