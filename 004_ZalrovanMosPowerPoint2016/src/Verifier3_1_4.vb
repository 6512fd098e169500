' Checks that the titled slide in the working presentation has an entrance effect with exact
' preset, trigger, delay and duration values on the shape at index 1 of its shape tree.
' VerifyInner walks the slide timing tree from the root parallel node down to the main sequence,
' and returns False at the first missing node or mismatched attribute. It then scans the effects
' under the second child of the main sequence for one whose set behavior targets that shape's id.
' Only that effect is validated.
Imports System.Xml.XPath
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Public Class Verifier3_1_4
    Inherits AbstractPresentationDocumentVerifier

    Const MeanTitleText As String = "プランのご紹介"
    ''' <summary>
    ''' Preset id the matching effect must carry.
    ''' </summary>
    Const PresetId = 2

    Protected Overrides Function VerifyInner() As Boolean
        Dim slide As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If slide Is Nothing Then Return False
        Dim shape As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Shape = slide.ShapeTree(1)
        ' The id is kept as a string because the set behavior's ShapeId is compared with it
        ' through String.Equals further down.
        Dim Id1 As String = shape.NonVisualShapeProperties.NonVisualDrawingProperties.Id.ToString
        Dim timing As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Timing = slide.Timing
        If timing Is Nothing Then Return False
        Dim timeNodeList As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.TimeNodeList = timing.TimeNodeList
        If timeNodeList Is Nothing Then Return False
        Dim parallelTimeNode As ParallelTimeNode = timeNodeList.ParallelTimeNode
        If parallelTimeNode Is Nothing Then Return False
        Dim commonTimeNode1 As CommonTimeNode = parallelTimeNode.CommonTimeNode
        If commonTimeNode1 Is Nothing Then Return False
        Dim childTimeNodeList1 As ChildTimeNodeList = commonTimeNode1.ChildTimeNodeList
        If childTimeNodeList1 Is Nothing Then Return False
        Dim sequenceTimeNode1 As SequenceTimeNode = childTimeNodeList1.SequenceTimeNode
        If sequenceTimeNode1 Is Nothing Then Return False
        ' The main sequence node must be concurrent and must use Seek as its next action.
        If sequenceTimeNode1.Concurrent = False Then Return False
        If sequenceTimeNode1.NextAction <> DocumentFormat.OpenXml.Presentation.NextActionValues.Seek Then Return False
        Dim commonTimeNode2 As CommonTimeNode = sequenceTimeNode1.CommonTimeNode
        If commonTimeNode2 Is Nothing Then Return False
        ' Comparing from the literal means a Nothing duration fails the check instead of throwing.
        If "indefinite".Equals(commonTimeNode2.Duration) = False Then Return False
        If commonTimeNode2.NodeType <> DocumentFormat.OpenXml.Presentation.TimeNodeValues.MainSequence Then Return False
        Dim childTimeNodeList2 As ChildTimeNodeList = commonTimeNode2.ChildTimeNodeList
        If childTimeNodeList2 Is Nothing Then Return False
        ' At least two children are needed because index 1, the second child, is read next.
        If childTimeNodeList2.Count() < 2 Then Return False
        Dim parallelTimeNode2 As ParallelTimeNode = childTimeNodeList2(1)
        Dim commonTimeNode3 As CommonTimeNode = parallelTimeNode2.CommonTimeNode
        If commonTimeNode3 Is Nothing Then Return False
        Dim childTimeNodeList3 As ChildTimeNodeList = commonTimeNode3.ChildTimeNodeList
        If childTimeNodeList3 Is Nothing Then Return False
        If childTimeNodeList3.Count() <= 0 Then Return False
        ' ret stays False unless some effect targets the shape, so a group with no effect on that
        ' shape fails.
        Dim ret As Boolean = False
        For Each setParallelTimeNode In childTimeNodeList3
            Dim setCommonTimeNode = setParallelTimeNode.CommonTimeNode
            ' A missing node inside any effect container returns False at once, even before the
            ' target shape has been found.
            If setCommonTimeNode Is Nothing Then Return False
            Dim setChildTimeNodeList = setCommonTimeNode.ChildTimeNodeList
            If setChildTimeNodeList Is Nothing Then Return False
            Dim setTimingParallelTimeNode = setChildTimeNodeList.FirstOrDefault()
            If setTimingParallelTimeNode Is Nothing Then Return False
            Dim setTimingCommonTimeNode = setTimingParallelTimeNode.CommonTimeNode
            If setTimingCommonTimeNode Is Nothing Then Return False


            ' An effect whose set behavior chain is incomplete, or that targets another shape, is
            ' skipped rather than rejected, so only the effect on the shape decides the result.
            If setTimingCommonTimeNode.ChildTimeNodeList Is Nothing Then Continue For
            If setTimingCommonTimeNode.ChildTimeNodeList.SetBehavior Is Nothing Then Continue For
            If setTimingCommonTimeNode.ChildTimeNodeList.SetBehavior.CommonBehavior Is Nothing Then Continue For
            If setTimingCommonTimeNode.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement Is Nothing Then Continue For
            If setTimingCommonTimeNode.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement.ShapeTarget Is Nothing Then Continue For
            If Id1.Equals(setTimingCommonTimeNode.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement.ShapeTarget.ShapeId) = False Then Continue For
            ' Once the effect on the shape is found, every attribute must match; the first
            ' mismatch returns False without trying later effects.
            If setTimingCommonTimeNode.PresetId <> PresetId Then Return False
            If setTimingCommonTimeNode.PresetClass() <> DocumentFormat.OpenXml.Presentation.TimeNodePresetClassValues.Entrance Then Return False
            If setTimingCommonTimeNode.PresetSubtype <> 2 Then Return False
            If setTimingCommonTimeNode.Fill <> DocumentFormat.OpenXml.Presentation.TimeNodeFillValues.Hold Then Return False
            If setTimingCommonTimeNode.NodeType() <> DocumentFormat.OpenXml.Presentation.TimeNodeValues.ClickEffect Then Return False
            If setTimingCommonTimeNode.StartConditionList Is Nothing Then Return False
            ' Only the first start condition is read, and its delay is compared as the exact text
            ' "2000".
            If setTimingCommonTimeNode.StartConditionList.FirstOrDefault().Delay.Equals("2000") = False Then Return False
            ' The duration comes from the first Animate element under the same child list, read
            ' through its Source element, and must be the text "1000".
            Dim animate = setTimingCommonTimeNode.ChildTimeNodeList.Source.Elements(Of DocumentFormat.OpenXml.Presentation.Animate)().FirstOrDefault()
            If animate Is Nothing Then Return False
            If animate.CommonBehavior Is Nothing Then Return False
            If animate.CommonBehavior.CommonTimeNode Is Nothing Then Return False
            If animate.CommonBehavior.CommonTimeNode.Duration Is Nothing Then Return False
            If animate.CommonBehavior.CommonTimeNode.Duration.Value.Equals("1000") = False Then Return False

            ' The first fully matching effect ends the loop, and any later effects are not
            ' examined.
            ret = True
            Exit For

        Next
        Return ret
    End Function


End Class
