' Checks that the learner animated a named content placeholder on a titled slide with the same
' timing structure as the answer presentation. VerifyInner finds the slide and shape in both files
' and confirms that some shape target in the learner's timing points at the shape's AnimationId.
' It then fetches the common time nodes with ids 1, 2 and 3 and compares each with its own helper.
' Finally, the parallel nodes under node 3 are compared in order through IsSameParallelTimeNode.
' That helper descends to each node's first child effect, compares its preset attributes, and uses
' GetTargetElemnt and IsSameTarget to confirm the animated shape text and paragraph range.
Imports Zalrovan.Mos.Mos2016.Core
Imports DocumentFormat.OpenXml
Imports P = DocumentFormat.OpenXml.Presentation
Imports System.Linq
Public Class Verifier5_1_3
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Slide title used to find the animated slide in both documents.
    ''' </summary>
    Private Const MeanTitleText As String = "香りを楽しむworkshop"
    ''' <summary>
    ''' Shape name looked up on both slides, so the placeholder must keep this name in the learner's
    ''' file.
    ''' </summary>
    Private Const MeanShapeName As String = "コンテンツ プレースホルダー 2"
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As PowerPoint2016Wrapper.Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As PowerPoint2016Wrapper.Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        ' The shape is found by name, not by position, so reordering shapes on the slide does not
        ' affect this lookup.
        Dim workShape As PowerPoint2016Wrapper.Presentation.Shape = workSlide.ShapeTree.GetShapeByName(MeanShapeName)
        If workShape Is Nothing Then
            Return False
        End If
        Dim answerShape As PowerPoint2016Wrapper.Presentation.Shape = answerSlide.ShapeTree.GetShapeByName(MeanShapeName)
        Dim workTiming As PowerPoint2016Wrapper.Presentation.Timing = workSlide.Timing
        If workTiming Is Nothing Then
            Return False
        End If
        Dim answerTiming As PowerPoint2016Wrapper.Presentation.Timing = answerSlide.Timing
        If answerTiming Is Nothing Then
            Return False
        ElseIf workTiming.Source.Descendants(Of P.ShapeTarget).FirstOrDefault(Function(st As P.ShapeTarget) st.ShapeId.HasValue AndAlso st.ShapeId.Value.Equals(workShape.AnimationId)) Is Nothing Then
            Return False
        End If
        '子用シーケンス要素のタイミング情報を取得する
        Dim workTimeNodeList As PowerPoint2016Wrapper.Presentation.TimeNodeList = workTiming.TimeNodeList
        If workTimeNodeList Is Nothing Then
            Return False
        End If
        Dim answerTimeNodeList As PowerPoint2016Wrapper.Presentation.TimeNodeList = answerTiming.TimeNodeList
        If answerTiming Is Nothing Then
            Return False
        End If
        'タイミング要素の子要素 シーケンス要素に含まれる要素3つを取得する
        Dim workSTn1 As PowerPoint2016Wrapper.Presentation.CommonTimeNode = workTimeNodeList.GetCommonTimeNodeById(1)
        ' Nodes are fetched by their id attribute, so their nesting depth in the list does not
        ' matter. The learner's file must contain ids 1, 2 and 3.
        If workSTn1 Is Nothing Then
            Return False
        End If
        Dim answerSTn1 As PowerPoint2016Wrapper.Presentation.CommonTimeNode = answerTimeNodeList.GetCommonTimeNodeById(1)
        If Not IsSameCommonTimeNode1(workSTn1, answerSTn1) Then
            Return False
        End If
        Dim workSTn2 As PowerPoint2016Wrapper.Presentation.CommonTimeNode = workTimeNodeList.GetCommonTimeNodeById(2)
        If workSTn2 Is Nothing Then
            Return False
        End If
        Dim answerSTn2 As PowerPoint2016Wrapper.Presentation.CommonTimeNode = answerTimeNodeList.GetCommonTimeNodeById(2)
        If Not IsSameCommonTimeNode2(workSTn2, answerSTn2) Then
            Return False
        End If
        Dim workSTn3 As PowerPoint2016Wrapper.Presentation.CommonTimeNode = workTimeNodeList.GetCommonTimeNodeById(3)
        If workSTn3 Is Nothing Then
            Return False
        End If
        Dim answerSTn3 As PowerPoint2016Wrapper.Presentation.CommonTimeNode = answerTimeNodeList.GetCommonTimeNodeById(3)
        If Not IsSameCommonTimeNode3(workSTn3, answerSTn3) Then
            Return False
        End If
        ' The parallel nodes under node 3 are compared pairwise by position, so the learner's
        ' effects must appear in the same order as the answer's.
        Dim workCTnList As PowerPoint2016Wrapper.Presentation.ChildTimeNodeList = workSTn3.ChildTimeNodeList
        If workCTnList Is Nothing Then
            Return False
        End If
        Dim answerCTnList As PowerPoint2016Wrapper.Presentation.ChildTimeNodeList = answerSTn3.ChildTimeNodeList
        Dim workPars As IEnumerable(Of PowerPoint2016Wrapper.Presentation.ParallelTimeNode) = workCTnList.ParallelTimeNodeList
        Dim answerPars As IEnumerable(Of PowerPoint2016Wrapper.Presentation.ParallelTimeNode) = answerCTnList.ParallelTimeNodeList
        ' The counts must match before the indexed loop. For example, two learner effects against
        ' three answer effects fail here.
        If workPars.Count <> answerPars.Count Then
            Return False
        End If
        For index As Integer = 0 To workPars.Count - 1
            If Not IsSameParallelTimeNode(workPars(index), answerPars(index)) Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Compares duration presence and value, node type and restart. It then requires a child
    ''' sequence node whose concurrent flag and next action match the answer's.
    ''' </summary>
    Private Function IsSameCommonTimeNode1(ByVal workCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode, ByVal answerCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode) As Boolean
        If workCommonTimeNode.Duration Is Nothing Xor answerCommonTimeNode.Duration Is Nothing Then
            Return False
        ElseIf workCommonTimeNode.Duration IsNot Nothing Then
            If workCommonTimeNode.Duration.Equals(answerCommonTimeNode.Duration) = False Then
                Return False
            End If
        End If
        If Not workCommonTimeNode.NodeType = answerCommonTimeNode.NodeType Then
            Return False
        ElseIf Not workCommonTimeNode.Restart = answerCommonTimeNode.Restart Then
            Return False
        End If
        Dim workCTn As PowerPoint2016Wrapper.Presentation.ChildTimeNodeList = workCommonTimeNode.ChildTimeNodeList
        If workCTn Is Nothing Then
            Return False
        End If
        Dim answerCTn As PowerPoint2016Wrapper.Presentation.ChildTimeNodeList = answerCommonTimeNode.ChildTimeNodeList
        Dim workSeq As PowerPoint2016Wrapper.Presentation.SequenceTimeNode = workCTn.SequenceTimeNode
        If workSeq Is Nothing Then
            Return False
        End If
        Dim answerSeq As PowerPoint2016Wrapper.Presentation.SequenceTimeNode = answerCTn.SequenceTimeNode
        ' Boolean Xor is True when the two concurrent flags differ.
        If workSeq.Concurrent Xor answerSeq.Concurrent Then
            Return False
        ElseIf Not workSeq.NextAction = answerSeq.NextAction Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Compares duration, node type and the number of child parallel nodes. The contents of those
    ''' children are not examined here.
    ''' </summary>
    Private Function IsSameCommonTimeNode2(ByVal workCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode, ByVal answerCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode) As Boolean
        If workCommonTimeNode.Duration Is Nothing Xor answerCommonTimeNode.Duration Is Nothing Then
            Return False
        ElseIf workCommonTimeNode.Duration IsNot Nothing Then
            If workCommonTimeNode.Duration.Equals(answerCommonTimeNode.Duration) = False Then
                Return False
            End If
        End If
        If Not workCommonTimeNode.NodeType = answerCommonTimeNode.NodeType Then
            Return False
        End If
        Dim workCTn As PowerPoint2016Wrapper.Presentation.ChildTimeNodeList = workCommonTimeNode.ChildTimeNodeList
        If workCTn Is Nothing Then
            Return False
        End If
        Dim answerCTn As PowerPoint2016Wrapper.Presentation.ChildTimeNodeList = answerCommonTimeNode.ChildTimeNodeList
        Dim workPars As IEnumerable(Of PowerPoint2016Wrapper.Presentation.ParallelTimeNode) = workCTn.ParallelTimeNodeList
        Dim answerPars As IEnumerable(Of PowerPoint2016Wrapper.Presentation.ParallelTimeNode) = answerCTn.ParallelTimeNodeList
        If workPars.Count <> answerPars.Count Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Compares the fill value and then the start conditions pairwise by index. Each condition's
    ''' delay, event and referenced time node must agree.
    ''' </summary>
    Private Function IsSameCommonTimeNode3(ByVal workCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode, ByVal answerCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode) As Boolean
        If Not workCommonTimeNode.Fill = answerCommonTimeNode.Fill Then
            Return False
        End If
        Dim workSCon As PowerPoint2016Wrapper.Presentation.StartConditionList = workCommonTimeNode.StartConditionList
        ' A learner node without start conditions counts as a match, whatever the answer node
        ' holds.
        If workSCon Is Nothing Then
            Return True
        End If
        Dim answerSCon As PowerPoint2016Wrapper.Presentation.StartConditionList = answerCommonTimeNode.StartConditionList
        If Not workSCon.Count = answerSCon.Count Then
            Return False
        End If
        For index As Integer = 0 To workSCon.Count - 1
            Dim workCon As PowerPoint2016Wrapper.Presentation.Condition = workSCon(index)
            Dim answerCon As PowerPoint2016Wrapper.Presentation.Condition = answerSCon(index)
            ' Delay presence must agree. After that Xor, an answer delay being present implies the
            ' learner's is present too, so the Equals call has a value on both sides.
            If workCon.Delay Is Nothing Xor answerCon.Delay Is Nothing Then
                Return False
            ElseIf answerCon.Delay IsNot Nothing Then
                If workCon.Delay.Equals(answerCon.Delay) = False Then
                    Return False
                End If
            End If
            ' Event presence must agree. When both events are present they must be equal, and then
            ' the referenced time node must be present on both sides or neither, with equal Val
            ' when present.
            If Equals(workCon.Event, Nothing) Xor Equals(answerCon.Event, Nothing) Then
                Return False
            ElseIf Not Equals(answerCon.Event, Nothing) Then
                If Not workCon.Event = answerCon.Event Then
                    Return False
                ElseIf workCon.TimeNode Is Nothing Xor answerCon.TimeNode Is Nothing Then
                    Return False
                ElseIf answerCon.TimeNode IsNot Nothing Then
                    If Not workCon.TimeNode.Val = answerCon.TimeNode.Val Then
                        Return False
                    End If
                End If
            End If

        Next
        Return True
    End Function
    ''' <summary>
    ''' Compares one effect group: fill, start-condition delays, the number of child parallel nodes,
    ''' and then the first child's fill, node type, preset class, preset id and preset subtype. It
    ''' ends with the animated target through GetTargetElemnt and IsSameTarget.
    ''' </summary>
    Private Function IsSameParallelTimeNode(ByVal workPar As PowerPoint2016Wrapper.Presentation.ParallelTimeNode, ByVal answerPar As PowerPoint2016Wrapper.Presentation.ParallelTimeNode) As Boolean
        Dim workCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode = workPar.CommonTimeNode
        If workCommonTimeNode Is Nothing Then
            Return False
        End If
        Dim answerCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode = answerPar.CommonTimeNode
        If workCommonTimeNode.Fill <> answerCommonTimeNode.Fill Then
            Return False
        End If
        Dim workSCon As PowerPoint2016Wrapper.Presentation.StartConditionList = workCommonTimeNode.StartConditionList
        ' A learner node without start conditions skips the delay comparison; the children,
        ' presets and target are still examined.
        If workSCon IsNot Nothing Then
            Dim answerSCon As PowerPoint2016Wrapper.Presentation.StartConditionList = answerCommonTimeNode.StartConditionList
            If Not workSCon.Count = answerSCon.Count Then
                Return False
            End If
            For index As Integer = 0 To workSCon.Count - 1
                Dim workCon As PowerPoint2016Wrapper.Presentation.Condition = workSCon(index)
                Dim answerCon As PowerPoint2016Wrapper.Presentation.Condition = answerSCon(index)
                If workCon.Delay Is Nothing Xor answerCon.Delay Is Nothing Then
                    Return False
                ElseIf answerCon.Delay IsNot Nothing Then
                    If workCon.Delay.Equals(answerCon.Delay) = False Then
                        Return False
                    End If
                End If
            Next
        End If
        Dim workCTnList As PowerPoint2016Wrapper.Presentation.ChildTimeNodeList = workCommonTimeNode.ChildTimeNodeList
        If workCTnList Is Nothing Then
            Return False
        End If
        Dim answerCTnList As PowerPoint2016Wrapper.Presentation.ChildTimeNodeList = answerCommonTimeNode.ChildTimeNodeList
        ' Only the count of child parallel nodes is compared in full; just the first child of each
        ' list is examined further.
        If workCTnList.ParallelTimeNodeList.Count <> answerCTnList.ParallelTimeNodeList.Count Then
            Return False
        End If
        Dim workParC As PowerPoint2016Wrapper.Presentation.ParallelTimeNode = workCTnList.ParallelTimeNodeList.FirstOrDefault
        Dim answerParC As PowerPoint2016Wrapper.Presentation.ParallelTimeNode = answerCTnList.ParallelTimeNodeList.FirstOrDefault
        Dim workCTn As PowerPoint2016Wrapper.Presentation.CommonTimeNode = workParC.CommonTimeNode
        If workCTn Is Nothing Then
            Return False
        End If
        Dim answerCTn As PowerPoint2016Wrapper.Presentation.CommonTimeNode = answerParC.CommonTimeNode
        ' All five attributes must be equal, so the same effect preset with a different subtype or
        ' class still fails.
        If workCTn.Fill <> answerCTn.Fill Then
            Return False
        ElseIf workCTn.NodeType <> answerCTn.NodeType Then
            Return False
        ElseIf workCTn.PresetClass <> answerCTn.PresetClass Then
            Return False
        ElseIf workCTn.PresetId <> answerCTn.PresetId Then
            Return False
        ElseIf workCTn.PresetSubtype <> answerCTn.PresetSubtype Then
            Return False
        End If
        ' The learner's effect must have a set behavior with a target; an effect without one fails
        ' here.
        Dim workTarget As PowerPoint2016Wrapper.Presentation.TargetElement = GetTargetElemnt(workCTn)
        If workTarget Is Nothing Then
            Return False
        End If
        Dim answerTarget As PowerPoint2016Wrapper.Presentation.TargetElement = GetTargetElemnt(answerCTn)
        If Not IsSameTarget(workTarget, answerTarget) Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Walks ChildTimeNodeList, then SetBehavior, then CommonBehavior, returning Nothing at the
    ''' first missing link and otherwise that behavior's TargetElement.
    ''' </summary>
    Private Function GetTargetElemnt(ByVal CTn As PowerPoint2016Wrapper.Presentation.CommonTimeNode) As PowerPoint2016Wrapper.Presentation.TargetElement
        If CTn.ChildTimeNodeList Is Nothing Then
            Return Nothing
        ElseIf CTn.ChildTimeNodeList.SetBehavior Is Nothing Then
            Return Nothing
        ElseIf CTn.ChildTimeNodeList.SetBehavior.CommonBehavior Is Nothing Then
            Return Nothing
        Else
            Return CTn.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement
        End If
    End Function
    ''' <summary>
    ''' Requires the learner's target to be a shape target and compares the two shapes by text, not
    ''' by identity. When a paragraph range is given, the paragraph counts and the texts at the
    ''' range's start and end positions must also match.
    ''' </summary>
    Private Function IsSameTarget(ByVal workTargetElement As PowerPoint2016Wrapper.Presentation.TargetElement, ByVal answerTargetElement As PowerPoint2016Wrapper.Presentation.TargetElement) As Boolean
        If workTargetElement.ShapeTarget Is Nothing Then
            Return False
        End If
        Dim workShape As PowerPoint2016Wrapper.Presentation.Shape = workTargetElement.ShapeTarget.Shape
        If workShape Is Nothing Then
            Return False
        End If
        Dim answerShape As PowerPoint2016Wrapper.Presentation.Shape = answerTargetElement.ShapeTarget.Shape
        ' The shared Equals compares the two shape texts, so a target shape holding different text
        ' fails even if it is the same kind of shape.
        If Not Equals(workShape.Text, answerShape.Text) Then
            Return False
        ElseIf workTargetElement.ShapeTarget.ParagraphIndexRange Is Nothing Xor answerTargetElement.ShapeTarget.ParagraphIndexRange Is Nothing Then
            Return False
        End If
        If workTargetElement.ShapeTarget.ParagraphIndexRange IsNot Nothing Then
            If workShape.TextBody Is Nothing Then
                Return False
            End If
            Dim workPars As IEnumerable(Of PowerPoint2016Wrapper.Drawing.Paragraph) = workShape.TextBody.Paragraphs
            Dim answerPars As IEnumerable(Of PowerPoint2016Wrapper.Drawing.Paragraph) = answerShape.TextBody.Paragraphs
            If workPars.Count <> answerPars.Count Then
                Return False
            End If
            ' The range indices select zero-based positions in each shape's paragraph sequence.
            ' For example, start 1 and end 2 compare the second and third paragraphs of both
            ' shapes by text. Paragraphs between start and end are not compared.
            Dim workParStart As PowerPoint2016Wrapper.Drawing.Paragraph = workPars(workTargetElement.ShapeTarget.ParagraphIndexRange.ParagraphIndexStart)
            Dim answerParStart As PowerPoint2016Wrapper.Drawing.Paragraph = answerPars(answerTargetElement.ShapeTarget.ParagraphIndexRange.ParagraphIndexStart)
            If Not Equals(workParStart.Text, answerParStart.Text) Then
                Return False
            End If
            Dim workParE As PowerPoint2016Wrapper.Drawing.Paragraph = workPars(workTargetElement.ShapeTarget.ParagraphIndexRange.ParagraphIndexEnd)
            Dim answerParE As PowerPoint2016Wrapper.Drawing.Paragraph = answerPars(answerTargetElement.ShapeTarget.ParagraphIndexRange.ParagraphIndexEnd)
            If Not Equals(workParE.Text, answerParE.Text) Then
                Return False
            End If
        End If
        ' Reached when the shape texts match and either there is no paragraph range or both range
        ' ends matched.
        Return True
    End Function
End Class
