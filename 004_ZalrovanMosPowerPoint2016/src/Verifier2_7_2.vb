' Checks that the slide titled MeanSlideTitle has an animated graphic frame and that the slide's
' main click sequence opens with one specific entrance effect. VerifyInner finds the slide and
' takes its first graphic frame. It then confirms that some shape target in the slide timing
' points at the frame's AnimationId. After that it walks the timing tree from the root parallel
' node through the main sequence and three nested parallel levels, taking the first child of each
' nested list. Any missing node or differing attribute returns False at once, and True is returned
' only when the whole path passes.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports ShapeTarget = DocumentFormat.OpenXml.Presentation.ShapeTarget
Imports NextActionValues = DocumentFormat.OpenXml.Presentation.NextActionValues
Imports TimeNodeValues = DocumentFormat.OpenXml.Presentation.TimeNodeValues
Imports TimeNodeFillValues = DocumentFormat.OpenXml.Presentation.TimeNodeFillValues
Imports TimeNodePresetClassValues = DocumentFormat.OpenXml.Presentation.TimeNodePresetClassValues

Public Class Verifier2_7_2
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' If no slide carries this exact title, verification fails before any timing is read.
    ''' </summary>
    Private Const MeanSlideTitle As String = "目的別ヨガの種類"

    Protected Overrides Function VerifyInner() As Boolean
        Dim slideObj As Slide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If slideObj Is Nothing Then
            Return False
        End If
        Dim graphicFrame As GraphicFrame = slideObj.GraphicFrames.FirstOrDefault
        If graphicFrame Is Nothing Then
            Return False
        End If
        Dim wrapperTiming As Timing = slideObj.Timing
        If wrapperTiming Is Nothing Then
            Return False
        End If
        ' The search scans every descendant of the timing source and skips targets without a
        ' ShapeId, so it passes if any node anywhere references the frame. It is not tied to the
        ' effect node checked at the end.
        Dim animationTarget As ShapeTarget = wrapperTiming.Source.Descendants(Of ShapeTarget).FirstOrDefault(Function(st) st.ShapeId.HasValue AndAlso st.ShapeId.Value.Equals(graphicFrame.AnimationId))
        If animationTarget Is Nothing Then
            Return False
        End If
        Dim timeNodeList As TimeNodeList = wrapperTiming.TimeNodeList
        If timeNodeList Is Nothing Then
            Return False
        End If
        Dim parallelTimeNode_1 As ParallelTimeNode = timeNodeList.ParallelTimeNode
        If parallelTimeNode_1 Is Nothing Then
            Return False
        End If
        Dim commonTimeNode_1 As CommonTimeNode = parallelTimeNode_1.CommonTimeNode
        If commonTimeNode_1 Is Nothing Then
            Return False
        End If
        Dim childTimeNodeList_1 As ChildTimeNodeList = commonTimeNode_1.ChildTimeNodeList
        If childTimeNodeList_1 Is Nothing Then
            Return False
        End If
        Dim sequenceTimeNode As SequenceTimeNode = childTimeNodeList_1.SequenceTimeNode
        If sequenceTimeNode Is Nothing Then
            Return False
        End If
        ' Concurrent and seek-on-next-action are attributes of the seq node itself, so they are
        ' read here, before its common time node.
        If sequenceTimeNode.Concurrent = False Then
            Return False
        End If
        If sequenceTimeNode.NextAction <> NextActionValues.Seek Then
            Return False
        End If
        Dim commonTimeNode_2 As CommonTimeNode = sequenceTimeNode.CommonTimeNode
        If commonTimeNode_2 Is Nothing Then
            Return False
        End If
        ' The sequence's common time node must have the duration indefinite and the node type main
        ' sequence.
        If Not "indefinite".Equals(commonTimeNode_2.Duration) Then
            Return False
        End If
        If commonTimeNode_2.NodeType <> TimeNodeValues.MainSequence Then
            Return False
        End If
        Dim childTimeNodeList_2 As ChildTimeNodeList = commonTimeNode_2.ChildTimeNodeList
        If childTimeNodeList_2 Is Nothing Then
            Return False
        End If
        ' This is the first of three nested parallel levels. Each level takes only the first child
        ' of the previous list and requires fill hold, so a second click group, or a second effect
        ' in the same group, is never examined.
        Dim parallelTimeNode_3 As ParallelTimeNode = childTimeNodeList_2.FirstOrDefault
        Dim commonTimeNode_3 As CommonTimeNode = parallelTimeNode_3.CommonTimeNode
        If commonTimeNode_3 Is Nothing Then
            Return False
        End If
        If commonTimeNode_3.Fill <> TimeNodeFillValues.Hold Then
            Return False
        End If
        Dim childTimeNodeList_3 As ChildTimeNodeList = commonTimeNode_3.ChildTimeNodeList
        If childTimeNodeList_3 Is Nothing Then
            Return False
        End If
        Dim parallelTimeNode_4 As ParallelTimeNode = childTimeNodeList_3.FirstOrDefault
        Dim commonTimeNode_4 As CommonTimeNode = parallelTimeNode_4.CommonTimeNode
        If commonTimeNode_4 Is Nothing Then
            Return False
        End If
        If commonTimeNode_4.Fill <> TimeNodeFillValues.Hold Then
            Return False
        End If
        Dim childTimeNodeList_4 As ChildTimeNodeList = commonTimeNode_4.ChildTimeNodeList
        If childTimeNodeList_4 Is Nothing Then
            Return False
        End If
        Dim parallelTimeNode_5 As ParallelTimeNode = childTimeNodeList_4.FirstOrDefault
        Dim commonTimeNode_5 As CommonTimeNode = parallelTimeNode_5.CommonTimeNode
        If commonTimeNode_5 Is Nothing Then
            Return False
        End If
        If commonTimeNode_5.Fill <> TimeNodeFillValues.Hold Then
            Return False
        End If
        ' The innermost node is the effect itself: it must start on click, belong to the entrance
        ' class and carry preset ID 45 with subtype 0, all matched exactly.
        If commonTimeNode_5.NodeType <> TimeNodeValues.ClickEffect Then
            Return False
        End If
        If commonTimeNode_5.PresetClass <> TimeNodePresetClassValues.Entrance Then
            Return False
        End If
        If commonTimeNode_5.PresetId <> 45 Then
            Return False
        End If
        If commonTimeNode_5.PresetSubtype <> 0 Then
            Return False
        End If
        ' Reaching here means the frame is referenced by the timing and the first click effect
        ' matches every expected attribute.
        Return True
    End Function
End Class
