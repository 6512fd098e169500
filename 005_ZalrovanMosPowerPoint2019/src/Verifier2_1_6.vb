' Checks that the animation on the slide found by the title constant matches the answer document.
' It first checks the work slide's timing tree. The root parallel node must hold a sequence node
' with the seek next action, and that sequence node must be the main sequence. It then takes the
' first parallel node under that sequence in each document and compares their start conditions
' position by position. Finally it collects the animated shape targets in order and compares each
' pair by animated text and by the preset attributes of the effect node that encloses it. The
' first mismatch returns False.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports System.Text


Public Class Verifier2_1_6
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Title text used to find the slide in both the work and the answer document.
    ''' </summary>
    Private Const MeanTitleText As String = "ジビエの特徴"

    ''' <summary>
    ''' Walks timing &gt; time node list &gt; parallel node &gt; common time node &gt; sequence node
    ''' on both sides. Only the work side is checked for the seek action and the main-sequence type.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        ' A missing slide means the task cannot have been done, so there is nothing to compare.
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If

        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' A slide with no timing element has no animations at all.
        If workSlide.Timing Is Nothing Then
            Return False
        End If

        Dim workMainSequenceCommonTimeNode As CommonTimeNode = workSlide.Timing.TimeNodeList.ParallelTimeNode.CommonTimeNode
        If Not workMainSequenceCommonTimeNode.ChildTimeNodeList.SequenceTimeNode.NextAction = DocumentFormat.OpenXml.Presentation.NextActionValues.Seek Then
            Return False
        End If

        Dim workSubSequenceCommonTimeNode As CommonTimeNode = workMainSequenceCommonTimeNode.ChildTimeNodeList.SequenceTimeNode.CommonTimeNode
        ' Confirms that this sequence node is typed as the main sequence before its children are
        ' read as the slide's animations.
        If Not workSubSequenceCommonTimeNode.NodeType = DocumentFormat.OpenXml.Presentation.TimeNodeValues.MainSequence Then
            Return False
        End If

        ' Only the first parallel node under the sequence is used, both for the start conditions
        ' and as the root for collecting effects.
        Dim workParallelTimeNode As ParallelTimeNode = workSubSequenceCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault()
        If workParallelTimeNode Is Nothing Then
            Return False
        End If

        Dim workStartConditionList As StartConditionList = workParallelTimeNode.CommonTimeNode.StartConditionList
        If workStartConditionList Is Nothing Then
            Return False
        End If

        ' The answer document is walked along the same path so that each item below can be
        ' compared by index with the work side.
        Dim answerMainSequenceCommonTimeNode As CommonTimeNode = answerSlide.Timing.TimeNodeList.ParallelTimeNode.CommonTimeNode
        Dim answerSubSequenceCommonTimeNode As CommonTimeNode = answerMainSequenceCommonTimeNode.ChildTimeNodeList.SequenceTimeNode.CommonTimeNode

        Dim answerParallelTimeNode As ParallelTimeNode = answerSubSequenceCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault()
        If answerParallelTimeNode Is Nothing Then
            Return False
        End If

        Dim answerStartConditionList As StartConditionList = answerParallelTimeNode.CommonTimeNode.StartConditionList
        If answerStartConditionList Is Nothing Then
            Return False
        End If

        ' The counts must match before the pairwise loop, because condition i on one side is
        ' compared only with condition i on the other. Reordered conditions therefore fail.
        If workStartConditionList.Count <> answerStartConditionList.Count Then
            Return False
        End If

        For i As Int32 = 0 To workStartConditionList.Count - 1
            If Not IsSameCondition(workStartConditionList(i), answerStartConditionList(i)) Then
                Return False
            End If
        Next

        '各アニメーションのShapeTargetを順にリストに格納する
        Dim workAnimationShapeList As LinkedList(Of ShapeTarget) = createAnimationShapeList(Me.WorkDocument, workParallelTimeNode.CommonTimeNode)
        ' Both lists come from the same traversal, so index i is the i-th targeted effect in
        ' document order. Effects with no shape target are left out of both lists.
        Dim answerAnimationShapeList As LinkedList(Of ShapeTarget) = createAnimationShapeList(Me.AnswerDocument, answerParallelTimeNode.CommonTimeNode)

        If workAnimationShapeList.Count <> answerAnimationShapeList.Count Then
            Return False
        End If

        For i As Int32 = 0 To workAnimationShapeList.Count - 1
            ' Returns the whole shape text, or the concatenated paragraphs that the target's
            ' paragraph range selects. It returns Nothing when the shape cannot be resolved.
            Dim workText As String = GetAnimParagraphText(workAnimationShapeList(i))
            Dim answerText As String = GetAnimParagraphText(answerAnimationShapeList(i))
            ' The work text must contain the answer text, so surrounding extra characters are
            ' tolerated. For example, answer "AB" and work "xABy" passes, but work "A" fails.
            If workText Is Nothing OrElse Not workText.Contains(answerText) Then
                Return False
            End If
            ' The nearest parallel ancestor of the shape target is the effect's own node, and its
            ' common time node carries the preset id, class and subtype.
            Dim workCommonTimeNode As New CommonTimeNode(Me.WorkDocument, workAnimationShapeList(i).Source.Ancestors(Of DocumentFormat.OpenXml.Presentation.ParallelTimeNode)().FirstOrDefault().CommonTimeNode)
            Dim answerCommonTimeNode As New CommonTimeNode(Me.AnswerDocument, answerAnimationShapeList(i).Source.Ancestors(Of DocumentFormat.OpenXml.Presentation.ParallelTimeNode)().FirstOrDefault().CommonTimeNode)

            If Not IsSameCommonTimeNode(workCommonTimeNode, answerCommonTimeNode) Then
                Return False
            End If
        Next

        Return True


    End Function

    ''' <summary>
    ''' Two conditions match when their delays are equal and their time-node references are either
    ''' both absent or point to the same value.
    ''' </summary>
    Private Function IsSameCondition(workCondition As Condition, answerCondition As Condition) As Boolean
        If Not workCondition.Delay.Equals(answerCondition.Delay) Then
            Return False
        End If

        ' Exactly one side having a time-node reference is a mismatch.
        If (workCondition.TimeNode Is Nothing) Xor (answerCondition.TimeNode Is Nothing) Then
            Return False
        End If

        ' When neither side has a time-node reference, the equal delay is enough.
        If workCondition.TimeNode Is Nothing AndAlso answerCondition.TimeNode Is Nothing Then
            Return True
        End If

        If Not workCondition.TimeNode.Val = answerCondition.TimeNode.Val Then
            Return False
        End If

        Return True

    End Function


    ''' <summary>
    ''' メインシーケンスに含まれる全てのShapeTargetを取り出して一覧を作成。なお、Shape IDを持たないシェイプも存在するため、この一覧の中にアニメーション対象の全てのシェイプが含まれるとは限らない
    ''' </summary>
    ''' <param name="document">対象のPresentationDocument</param>
    ''' <param name="mainSequenceCommonTimeNode">対象のメインシーケンスのCommonTimeNode</param>
    Private Function createAnimationShapeList(document As PresentationDocument, mainSequenceCommonTimeNode As CommonTimeNode) As LinkedList(Of ShapeTarget)

        Dim animationShapeList As New LinkedList(Of ShapeTarget)
        ' The outer loop visits each parallel child of the node passed in. The inner loop visits
        ' each effect node under it. VerifyInner passes the first parallel node of the main
        ' sequence, so only effects under that node are collected.
        For Each parallelTimeNode As ParallelTimeNode In mainSequenceCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList
            '1つのParallelTimeNode(各アニメーション設定)につき、存在するshapeTargetは複数の場合がある
            For Each effectTimeNode As ParallelTimeNode In parallelTimeNode.CommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList
                ' Only the first shape target found in each effect node is kept. An effect node
                ' without one adds nothing to the list.
                Dim target As DocumentFormat.OpenXml.Presentation.ShapeTarget = effectTimeNode.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget)().FirstOrDefault()
                If target IsNot Nothing Then
                    animationShapeList.AddLast(New ShapeTarget(document, target))
                End If
            Next
        Next

        Return animationShapeList
    End Function

    Private Function GetAnimParagraphText(shapeTarget As ShapeTarget) As String

        ' A target that resolves to no shape yields Nothing, which the caller treats as a mismatch
        ' on the work side.
        Dim shape As Shape = GetShapeByShapeTarget(shapeTarget)
        If shape Is Nothing Then
            Return Nothing
        End If
        ' With no paragraph range, the whole shape is animated, so its full text is returned.
        If shapeTarget.ParagraphIndexRange Is Nothing Then
            Return shape.Text
        End If

        Dim paragraphs As Paragraphs = shape.TextBody.Paragraphs
        If paragraphs Is Nothing Then
            Return Nothing
        End If

        ' The range is inclusive. For example, start 1 and end 2 append paragraphs 1 and 2 with no
        ' separator between them.
        Dim starIndex As Int32 = shapeTarget.ParagraphIndexRange.ParagraphIndexStart
        Dim endIndex As Int32 = shapeTarget.ParagraphIndexRange.ParagraphIndexEnd

        Dim sb As New StringBuilder()
        For i As Int32 = starIndex To endIndex
            sb.Append(paragraphs(i).Text)
        Next
        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Only these four attributes are compared. Timing values such as duration are not compared.
    ''' </summary>
    Private Function IsSameCommonTimeNode(workCtn As CommonTimeNode, answerCtn As CommonTimeNode) As Boolean

        If Not workCtn.PresetId = answerCtn.PresetId Then
            Return False
        End If
        If Not workCtn.PresetClass = answerCtn.PresetClass Then
            Return False
        End If
        If Not workCtn.PresetSubtype = answerCtn.PresetSubtype Then
            Return False
        End If
        If Not workCtn.NodeType = answerCtn.NodeType Then
            Return False
        End If

        Return True

    End Function

End Class
