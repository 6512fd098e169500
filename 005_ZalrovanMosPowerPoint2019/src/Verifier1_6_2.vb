' Checks that the slide with the given centered title has a main animation sequence whose target
' shapes appear in a set order. VerifyInner walks the timing tree from the root parallel node to
' its sequence node. createAnimationShapeIdList then collects the distinct target shape ids in
' document order, and these are compared with the animation ids of three named shapes.
Imports System.Collections.Generic
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation


Public Class Verifier1_6_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const CenteredTitle As String = "リニューアルオープンのお知らせ"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As Slide = WorkDocument.Slides.GetByCenteredTitle(CenteredTitle)

        If workSlide Is Nothing Then Return False
        ' A slide with no animation has no timing element, so it fails before the tree is walked.
        If workSlide.Timing Is Nothing Then Return False
        Dim mainSequenceCommonTimeNode As CommonTimeNode = workSlide.Timing.TimeNodeList.ParallelTimeNode.CommonTimeNode

        ' The sequence node must advance with Seek, and its own time node must be typed as the
        ' main sequence.
        If mainSequenceCommonTimeNode.ChildTimeNodeList.SequenceTimeNode.NextAction <> DocumentFormat.OpenXml.Presentation.NextActionValues.Seek Then Return False
        Dim clickEffectCommonTimeNode As CommonTimeNode = mainSequenceCommonTimeNode.ChildTimeNodeList.SequenceTimeNode.CommonTimeNode
        If clickEffectCommonTimeNode.NodeType <> DocumentFormat.OpenXml.Presentation.TimeNodeValues.MainSequence Then Return False

        Dim workAnimationShapeIdLinkedList As LinkedList(Of String) = createAnimationShapeIdList(clickEffectCommonTimeNode)
        ' The expected order is built from the work slide's own shapes: title, then picture, then
        ' subtitle.
        Dim answerAnimationShapeIdList As List(Of String) = New List(Of String) From {
            workSlide.ShapeTree.GetShapeByName("タイトル 1").AnimationId,
            workSlide.ShapeTree.GetPictureByName("図 4").AnimationId,
            workSlide.ShapeTree.GetShapeByName("サブタイトル 2").AnimationId
        }
        If answerAnimationShapeIdList.Count <> workAnimationShapeIdLinkedList.Count Then Return False

        For i As Integer = 0 To answerAnimationShapeIdList.Count - 1
            ' Element i of the collected ids must equal expected id i; targets 4, 2, 3 match only
            ' if the title, picture and subtitle report 4, 2 and 3.
            If answerAnimationShapeIdList(i).Equals(workAnimationShapeIdLinkedList.ElementAtOrDefault(i)) = False Then Return False
        Next

        Return True
    End Function

    Private Function createAnimationShapeIdList(ByVal mainSequenceCommonTimeNode As CommonTimeNode) As LinkedList(Of String)
        Dim shapeIdList As LinkedList(Of String) = New LinkedList(Of String)

        ' Every ShapeTarget below the node is visited in document order, and repeats are skipped
        ' so a shape with several effects counts once; for example, targets 4, 2, 4, 3 give 4, 2,
        ' 3.
        For Each sp As DocumentFormat.OpenXml.Presentation.ShapeTarget In mainSequenceCommonTimeNode.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget)
            If sp.ShapeId Is Nothing Then Continue For
            If shapeIdList.Contains(sp.ShapeId.Value) Then Continue For
            shapeIdList.AddLast(sp.ShapeId.Value)
        Next
        Return shapeIdList
    End Function

End Class
