' Checks that the slide found by its title carries a click-triggered entrance animation on the
' shape at index 1 of its shape tree, with preset 47 and an animate duration of 2000 ms.
' VerifyInner walks the timing tree downward from Timing, through the root parallel node, to the
' main sequence and then into that sequence's second child group. It fails as soon as a required
' node is missing or has the wrong attributes. Effects in that group that target other shapes are
' skipped, and the first effect whose set behaviour targets the shape decides the result.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core

''' <summary>
'''4.1.6
'''「コンテストの流れ」の図を含むスライドに、スタイル「クロック（時計回り）」、継続時間が「2.00」秒のアニメーション効果を設定して下さい。
'''</summary>
Public Class Verifier4_1_6
    Inherits AbstractPresentationDocumentVerifier

    Const MeanTitleText As String = "コンテストの流れ"
    ''' <summary>
    ''' Required PresetId of the matching effect's common time node; any other value fails the check
    ''' instead of moving on to the next effect.
    ''' </summary>
    Const PresetId As Integer = 47

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If

        ' Converted to a string because it is compared with ShapeTarget.ShapeId at the effect
        ' level; the shape at index 1 is the only one whose animation is looked for.
        Dim workShapeId As String = workSlide.ShapeTree(1).NonVisualShapeProperties.NonVisualDrawingProperties.Id.ToString

        ' Each level of the timing tree is required, so a slide with no animations has no Timing
        ' and fails here.
        Dim workTiming As Timing = workSlide.Timing
        If workTiming Is Nothing Then
            Return False
        End If

        Dim workTimeNodeList As TimeNodeList = workTiming.TimeNodeList
        If workTimeNodeList Is Nothing Then
            Return False
        End If

        Dim workParallelTimeNode As ParallelTimeNode = workTimeNodeList.ParallelTimeNode
        If workParallelTimeNode Is Nothing Then
            Return False
        End If

        Dim workCommonTimeNode As CommonTimeNode = workParallelTimeNode.CommonTimeNode
        If workCommonTimeNode Is Nothing Then
            Return False
        End If

        Dim workChildTimeNodeList As ChildTimeNodeList = workCommonTimeNode.ChildTimeNodeList
        If workChildTimeNodeList Is Nothing Then
            Return False
        End If

        Dim workSequenceTimeNode As SequenceTimeNode = workChildTimeNodeList.SequenceTimeNode
        If workSequenceTimeNode Is Nothing Then
            Return False
        End If

        ' The main sequence must be concurrent, use Seek as its next action, have the duration
        ' string "indefinite" and be typed MainSequence; any difference fails even when a suitable
        ' effect exists further down.
        If workSequenceTimeNode.Concurrent = False Then
            Return False
        End If

        If workSequenceTimeNode.NextAction <> DocumentFormat.OpenXml.Presentation.NextActionValues.Seek Then
            Return False
        End If

        Dim workSequenceCommonTimeNode As CommonTimeNode = workSequenceTimeNode.CommonTimeNode
        If workSequenceCommonTimeNode Is Nothing Then
            Return False
        End If

        If "indefinite".Equals(workSequenceCommonTimeNode.Duration) = False Then
            Return False
        End If

        If workSequenceCommonTimeNode.NodeType <> DocumentFormat.OpenXml.Presentation.TimeNodeValues.MainSequence Then
            Return False
        End If

        Dim workSequenceChildTimeNodeList As ChildTimeNodeList = workSequenceCommonTimeNode.ChildTimeNodeList
        If workSequenceChildTimeNodeList Is Nothing Then
            Return False
        End If

        ' At least two children are required because Item(1) is read next, and that second group
        ' is the only one searched for the effect.
        If workSequenceChildTimeNodeList.Count < 2 Then
            Return False
        End If

        Dim workSequenceSubParallelTimeNode As ParallelTimeNode = workSequenceChildTimeNodeList.Item(1)
        Dim workSequenceSubCommonTimeNode As CommonTimeNode = workSequenceSubParallelTimeNode.CommonTimeNode
        If workSequenceSubCommonTimeNode Is Nothing Then
            Return False
        End If

        Dim workSequenceSubChildTimeNodeList As ChildTimeNodeList = workSequenceSubCommonTimeNode.ChildTimeNodeList
        If workSequenceSubChildTimeNodeList Is Nothing Then
            Return False
        End If

        ' An empty group has no effect to inspect, so it fails here rather than reaching the loop
        ' and returning the flag's initial False.
        If workSequenceSubChildTimeNodeList.Count <= 0 Then
            Return False
        End If

        Dim isAnimationEffectSeted As Boolean = False
        ' Structural gaps fail the whole check: a missing common node, child list or first child.
        ' Effects whose set behaviour or shape target is absent, or which target another shape id,
        ' are skipped with Continue For. For example, with workShapeId "4", an effect targeting
        ' "7" is skipped, while one targeting "4" must then pass every later test.
        For Each workAnimationEffectParallelTimeNode As ParallelTimeNode In workSequenceSubChildTimeNodeList
            Dim workCommonTimeNodeAnimationEffect As CommonTimeNode = workAnimationEffectParallelTimeNode.CommonTimeNode
            If workCommonTimeNodeAnimationEffect Is Nothing Then
                Return False
            End If

            Dim workShapeElement As ChildTimeNodeList = workCommonTimeNodeAnimationEffect.ChildTimeNodeList
            If workShapeElement Is Nothing Then
                Return False
            End If

            Dim workAnimationEffect As ParallelTimeNode = workShapeElement.FirstOrDefault
            If workAnimationEffect Is Nothing Then
                Return False
            End If

            Dim workCommonTimeNodeChild As CommonTimeNode = workAnimationEffect.CommonTimeNode
            If workCommonTimeNodeChild Is Nothing Then
                Return False
            End If

            If workCommonTimeNodeChild.ChildTimeNodeList Is Nothing Then
                Continue For
            End If

            If workCommonTimeNodeChild.ChildTimeNodeList.SetBehavior Is Nothing Then
                Continue For
            End If

            If workCommonTimeNodeChild.ChildTimeNodeList.SetBehavior.CommonBehavior Is Nothing Then
                Continue For
            End If

            If workCommonTimeNodeChild.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement Is Nothing Then
                Continue For
            End If

            If workCommonTimeNodeChild.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement.ShapeTarget Is Nothing Then
                Continue For
            End If

            If workShapeId.Equals(workCommonTimeNodeChild.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement.ShapeTarget.ShapeId) = False Then
                Continue For
            End If

            ' Once the target matches, any attribute mismatch returns False at once instead of
            ' trying later effects, so a second effect on the same shape is never considered.
            If workCommonTimeNodeChild.PresetId <> PresetId Then
                Return False
            End If

            If workCommonTimeNodeChild.PresetClass <> DocumentFormat.OpenXml.Presentation.TimeNodePresetClassValues.Entrance Then
                Return False
            End If

            ' Preset subtype 0, Hold fill and the ClickEffect node type are all required alongside
            ' the Entrance preset class.
            If workCommonTimeNodeChild.PresetSubtype <> 0 Then
                Return False
            End If

            If workCommonTimeNodeChild.Fill <> DocumentFormat.OpenXml.Presentation.TimeNodeFillValues.Hold Then
                Return False
            End If

            If workCommonTimeNodeChild.NodeType <> DocumentFormat.OpenXml.Presentation.TimeNodeValues.ClickEffect Then
                Return False
            End If

            ' Only the first Animate element under the effect's child list is read. Its common
            ' time node's Duration must be the string "2000", which in the OOXML time format is
            ' 2000 ms, or 2.00 seconds.
            Dim workAimate As DocumentFormat.OpenXml.Presentation.Animate = workCommonTimeNodeChild.ChildTimeNodeList.Source.Elements(Of DocumentFormat.OpenXml.Presentation.Animate).FirstOrDefault
            If workAimate Is Nothing Then
                Return False
            End If

            If workAimate.CommonBehavior Is Nothing Then
                Return False
            End If

            If workAimate.CommonBehavior.CommonTimeNode Is Nothing Then
                Return False
            End If

            If workAimate.CommonBehavior.CommonTimeNode.Duration Is Nothing Then
                Return False
            End If

            If workAimate.CommonBehavior.CommonTimeNode.Duration.Value.Equals("2000") = False Then
                Return False
            End If

            ' Exit For stops at the first fully matching effect; if the loop ends without a shape
            ' match, the flag stays False.
            isAnimationEffectSeted = True
            Exit For
        Next

        Return isAnimationEffectSeted
    End Function

End Class
