' Grades a PowerPoint animation exercise by finding the slide with a fixed title in both the work
' and the answer documents and comparing their animation timing trees. VerifyInner first requires
' every ShapeTarget in the work slide's timing to point at the first group shape's AnimationId. It
' then compares the common time nodes with ids 1, 2, 3 and 4 in that order, and finally the first
' parallel time node under node 4. Each comparison is made by a private helper that returns False
' at the first difference, so the result is True only when every step passes. The helpers share no
' state and read only the two nodes passed to them.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' The base class supplies WorkDocument and AnswerDocument, and this class adds only the
''' VerifyInner override and its comparison helpers.
''' </summary>
Public Class Verifier4_6_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 正解のタイトルが入っているスライドを格納します。
    ''' </summary>
    Private Const SlideTitle As String = "リニューアルオープン"

    ''' <summary>
    ''' ディスクのアニメーション効果
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean
        ' スライドを取得します。
        Dim workSlide = Me.WorkDocument.Slides.GetBySlideTitle(Verifier4_6_1.SlideTitle)
        ' The same title selects the reference slide in the answer document, so both sides of each
        ' later comparison come from matching slides.
        Dim answerSlide = Me.AnswerDocument.Slides.GetBySlideTitle(Verifier4_6_1.SlideTitle)

        ' 起動するアニメーションに設定されているGroupShape要素のAnimationIdを取得します。
        If workSlide Is Nothing OrElse workSlide.ShapeTree.GroupShapes Is Nothing Then
            ' Without the slide or its group shape collection there is no animation id to check
            ' the targets against, so the exercise is graded as failed.
            Return False
        End If

        ' Only the first group shape in shape-tree order is used, and its AnimationId becomes the
        ' single id that all animation targets must match.
        Dim workGroupShape = workSlide.ShapeTree.GroupShapes.FirstOrDefault()
        Dim animationId = workGroupShape.AnimationId

        ' スライドのタイミング要素を取得します。
        Dim workSlideTiming = workSlide.Timing
        ' A slide with no timing element has no animation at all, which cannot match the expected
        ' effect.
        If workSlideTiming Is Nothing Then
            Return False
        End If

        ' The answer slide's timing is needed as the reference for every node comparison that
        ' follows.
        Dim answerSlideTiming = answerSlide.Timing
        If answerSlideTiming Is Nothing Then
            Return False
        Else

            ' アニメーションのGroupShape要素のAnimationIdと一致しないShapeTarget要素があるかチェックします。
            Dim workSlideTimingShapeTargets = (
                From spTgt In
                    workSlide.Timing.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget)()
                Where Not (spTgt.ShapeId.Value.Equals(animationId))).FirstOrDefault()
            ' 一致しない要素がある場合はfalseを返します。
            If workSlideTimingShapeTargets IsNot Nothing Then
                ' The query scans descendants at any depth, so one stray target fails the check.
                ' For example, with a group AnimationId of 4, a target with ShapeId 7 is returned
                ' and the result is False. A timing tree with no ShapeTarget yields Nothing and
                ' passes this step.
                Return False
            End If

            ' TimeNodeListを取得します。
            Dim workSlideTimingTimeNodeList = workSlideTiming.TimeNodeList
            If workSlideTiming Is Nothing Then
                Return False
            End If

            Dim answerSlideTimingTimeNodeList = answerSlideTiming.TimeNodeList
            If answerSlideTiming Is Nothing Then
                Return False
            Else

                ' CommonTimeNodeを取得します。ディスクのアニメーション効果なので、3個か4個の場合に設定されていることになります。
                Dim workSlideTimingCommonTimeNode1 = workSlideTimingTimeNodeList.GetCommonTimeNodeById(1)
                ' Each node is looked up by its id in the time node list, and the work side must
                ' have it before the answer side is compared.
                If workSlideTimingCommonTimeNode1 Is Nothing Then
                    Return False
                End If

                Dim answerSlideTimingCommonTimeNode1 = answerSlideTimingTimeNodeList.GetCommonTimeNodeById(1)

                ' Node 1 is compared on duration, node type, restart behaviour and the settings of
                ' its sequence child.
                If Not IsSameCommonTimeNode1(workSlideTimingCommonTimeNode1, answerSlideTimingCommonTimeNode1) Then
                    Return False
                Else

                    ' CommonTimeNodeを取得します。ディスクのアニメーション効果なので、3個か4個の場合に設定されていることになります。
                    Dim workSlideTimingCommonTimeNode2 = workSlideTimingTimeNodeList.GetCommonTimeNodeById(2)
                    If workSlideTimingCommonTimeNode2 Is Nothing Then
                        Return False
                    End If

                    Dim answerSlideTimingCommonTimeNode2 = answerSlideTimingTimeNodeList.GetCommonTimeNodeById(2)

                    ' Node 2 is compared on duration, node type and the number of parallel
                    ' children, not on their contents.
                    If Not IsSameCommonTimeNode2(workSlideTimingCommonTimeNode2, answerSlideTimingCommonTimeNode2) Then
                        Return False
                    Else

                        ' CommonTimeNodeを取得します。ディスクのアニメーション効果なので、3個か4個の場合に設定されていることになります。
                        Dim workSlideTimingCommonTimeNode3 = workSlideTimingTimeNodeList.GetCommonTimeNodeById(3)
                        If workSlideTimingCommonTimeNode3 Is Nothing Then
                            Return False
                        End If

                        Dim answerSlideTimingCommonTimeNode3 = answerSlideTimingTimeNodeList.GetCommonTimeNodeById(3)

                        ' Node 3 is compared on fill, start-condition delays and parallel child
                        ' count. Node 4 reuses the same helper below.
                        If Not IsSameCommonTimeNode3or4(
                                workSlideTimingCommonTimeNode3, answerSlideTimingCommonTimeNode3) Then
                            Return False
                        Else

                            ' CommonTimeNodeを3つ目で取得できている場合、さらに1つ目のParallelTimeNode要素を取得します。
                            Dim workSlideTimingCommonTimeNode4 = workSlideTimingTimeNodeList.GetCommonTimeNodeById(4)
                            If workSlideTimingCommonTimeNode4 Is Nothing Then
                                Return False
                            End If

                            Dim answerSlideTimingCommonTimeNode4 = answerSlideTimingTimeNodeList.GetCommonTimeNodeById(4)

                            ' Node 4 is checked with the same rules as node 3 before its children
                            ' are examined for the effect itself.
                            If Not IsSameCommonTimeNode3or4(workSlideTimingCommonTimeNode4, answerSlideTimingCommonTimeNode4
                                   ) Then
                                Return False
                            Else

                                ' The effect's own settings sit under node 4's child list, so a
                                ' node 4 without children cannot carry the expected animation.
                                If workSlideTimingCommonTimeNode4.ChildTimeNodeList Is Nothing Then
                                    Return False
                                Else

                                    If answerSlideTimingCommonTimeNode4.ChildTimeNodeList Is Nothing Then
                                        Return False
                                    Else

                                        ' Only the first parallel child of node 4 is compared in
                                        ' detail. Any further children were only counted by
                                        ' IsSameCommonTimeNode3or4.
                                        Dim workSlideTimingCommonTimeNode4Par =
                                                workSlideTimingCommonTimeNode4.ChildTimeNodeList.ParallelTimeNodeList.
                                                FirstOrDefault()
                                        If workSlideTimingCommonTimeNode4Par Is Nothing Then
                                            Return False
                                        End If

                                        Dim answerSlideTimingCommonTimeNode4Par =
                                                answerSlideTimingCommonTimeNode4.ChildTimeNodeList.ParallelTimeNodeList.
                                                FirstOrDefault()

                                        ' 最後に、CommonTimeNodeの子要素のParallelTimeNodeを比較します。
                                        If Not IsSameParallelTimeNode(
                                                workSlideTimingCommonTimeNode4Par, answerSlideTimingCommonTimeNode4Par) Then
                                            ' A difference in the effect's preset, motion path or
                                            ' behaviour timing fails the whole verification.
                                            Return False
                                        Else

                                            ' 全ての比較をパスした場合、trueを返します。
                                            Return True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' 【同じ子要素を持つかどうか】を判断します（ディスクのアニメーション効果）。
    ''' </summary>
    ''' <returns></returns>
    Private Function IsSameCommonTimeNode1(workCommonTimeNode As CommonTimeNode,
                                          answerCommonTimeNode As CommonTimeNode) As Boolean
        ' The Xor is True when a duration exists on exactly one side. For example, work has a
        ' duration and the answer has none, so True Xor False gives True and the result is False.
        ' When both are missing, the value comparison is skipped.
        If _
            Not workCommonTimeNode.Duration Is Nothing Xor
            Not answerCommonTimeNode.Duration Is Nothing Then
            Return _
                False
        Else
            If Not workCommonTimeNode.Duration Is _
                        Nothing _
                    Then
                ' This line is reached only when both durations exist, because the Xor above
                ' excluded the one-sided case.
                If Not workCommonTimeNode.Duration.Equals(answerCommonTimeNode.Duration) Then
                    Return _
                        False
                End If
            End If
            ' Node type and restart must be equal before the sequence child is inspected.
            If workCommonTimeNode.NodeType <> answerCommonTimeNode.NodeType Then
                Return _
                    False
            Else
                If workCommonTimeNode.Restart <> answerCommonTimeNode.Restart Then
                    Return _
                        False
                Else
                    Dim workChild = workCommonTimeNode.ChildTimeNodeList
                    ' The work node must have a child list containing a sequence node, because its
                    ' Concurrent and NextAction settings are the last things compared.
                    If workChild Is Nothing Then
                        Return False
                    End If
                    Dim answerChild = answerCommonTimeNode.ChildTimeNodeList
                    Dim workSeq = workChild.SequenceTimeNode
                    If workSeq Is Nothing Then
                        Return False
                    End If
                    ' Concurrent is compared with Equals and NextAction with <>, both against the
                    ' answer's sequence node.
                    If Not workSeq.Concurrent.Equals(answerChild.SequenceTimeNode.Concurrent) Then
                        Return _
                            False
                    Else
                        If workSeq.NextAction <> answerChild.SequenceTimeNode.NextAction Then
                            Return _
                                False
                        Else
                            ' The result is True only after duration, node type, restart,
                            ' Concurrent and NextAction all match.
                            Return True
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' 【同じ子要素を持つかどうか】を判断します（ディスクのアニメーション効果）。
    ''' </summary>
    ''' <returns></returns>
    Private Function IsSameCommonTimeNode2(workCommonTimeNode As CommonTimeNode,
                                          answerCommonTimeNode As CommonTimeNode) As Boolean
        ' The duration rule is the same as in IsSameCommonTimeNode1: present on exactly one side
        ' fails, and both missing passes.
        If _
            Not workCommonTimeNode.Duration Is Nothing Xor
            Not answerCommonTimeNode.Duration Is Nothing Then
            Return _
                False
        Else
            If Not workCommonTimeNode.Duration Is _
                        Nothing _
                    Then
                If Not workCommonTimeNode.Duration.Equals(answerCommonTimeNode.Duration) Then
                    Return _
                        False
                End If
            End If
            ' Node 2 has no restart check, unlike node 1.
            If workCommonTimeNode.NodeType <> answerCommonTimeNode.NodeType Then
                Return _
                    False
            Else
                Dim workChild = workCommonTimeNode.ChildTimeNodeList
                If workChild Is Nothing Then
                    Return False
                End If
                Dim answerChild = answerCommonTimeNode.ChildTimeNodeList
                Dim workListPar = workChild.ParallelTimeNodeList
                Dim answerListPar = answerChild.ParallelTimeNodeList
                ' Only the counts of parallel children are compared. For example, two children on
                ' each side pass even if their contents differ, because those contents are checked
                ' later through nodes 3 and 4.
                If Not workListPar.Count.Equals(answerListPar.Count) Then
                    Return _
                        False
                Else
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' 【同じ子要素を持つかどうか】を判断します（ディスクのアニメーション効果）。
    ''' </summary>
    ''' <returns></returns>
    Private Function IsSameCommonTimeNode3or4(workCommonTimeNode As CommonTimeNode,
                                           answerCommonTimeNode As _
                                               CommonTimeNode) _
        As Boolean
        ' Fill must match before start conditions are examined.
        If workCommonTimeNode.Fill <> answerCommonTimeNode.Fill Then
            Return False
        Else
            Dim workList = workCommonTimeNode.StartConditionList
            Dim answerList = answerCommonTimeNode.StartConditionList
            ' A start-condition list present on exactly one side fails. When both lists are
            ' missing, the checks below pass without looking at any conditions.
            If workList Is Nothing Xor answerList Is Nothing Then
                Return False
            End If
            ' When workList is Nothing, AndAlso stops before the count comparison, so the case
            ' where both lists are missing reaches the loop.
            If workList IsNot Nothing AndAlso Not workList.Count.Equals(answerList.Count) Then
                Return _
                    False
            Else
                ' The If gives an upper bound of -1 when the list is missing, so the loop runs
                ' zero times. With 2 conditions it visits indexes 0 and 1 on both sides.
                For i As Integer = 0 To If(workList Is Nothing, 0, workList.Count) - 1
                    Dim workCon = workList(i)
                    Dim answerCon = answerList(i)
                    ' Conditions are paired by position, so the same delays in a different order
                    ' count as a mismatch.
                    If Not workCon.Delay Is Nothing Xor Not answerCon.Delay Is Nothing Then
                        Return False
                    Else
                        ' Testing only the answer side is enough here, because the Xor above
                        ' guarantees that both delays are present or both are absent.
                        If Not answerCon.Delay Is Nothing Then
                            If Not workCon.Delay.Equals(answerCon.Delay) Then
                                Return False
                            End If
                        End If
                    End If
                Next
            End If
            Dim workChildTimeNodeList = workCommonTimeNode.ChildTimeNodeList
            ' The work node must have a child list holding a parallel list before the two sides
            ' can be compared.
            If workChildTimeNodeList Is Nothing Then
                Return False
            Else
                Dim workParallelTimeNodeList = workCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList
                If workParallelTimeNodeList Is Nothing Then
                    Return _
                        False
                Else
                    Dim answerChildTimeNodeList = answerCommonTimeNode.ChildTimeNodeList
                    If answerChildTimeNodeList Is Nothing OrElse answerChildTimeNodeList.ParallelTimeNodeList Is Nothing Then
                        Return False
                    End If
                    Dim answerParallelTimeNodeList = answerChildTimeNodeList.ParallelTimeNodeList
                    ' Only the number of parallel children is compared, and the result is True
                    ' when the counts are equal.
                    If Not workParallelTimeNodeList.Count.Equals(answerParallelTimeNodeList.Count) Then
                        Return False
                    Else
                        Return True
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' 【同じ子要素を持つかどうか】を判断します（ディスク内のParallelTimeNode）。
    ''' </summary>
    ''' <returns></returns>
    Private Function IsSameParallelTimeNode(workPar As ParallelTimeNode,
                                           answerPar As ParallelTimeNode) As Boolean

        Dim workCommonTimeNode = workPar.CommonTimeNode
        If workCommonTimeNode Is Nothing Then
            Return False
        End If
        ' Preset id, class and subtype, then acceleration, deceleration, fill and node type are
        ' compared in that order, and the first difference returns False.
        Dim answerCommonTimeNode = answerPar.CommonTimeNode
        ' CommonTimeNodeの属性値を比較します。
        If workCommonTimeNode.PresetId <> answerCommonTimeNode.PresetId Then
            Return False
        Else
            If workCommonTimeNode.PresetClass <> answerCommonTimeNode.PresetClass Then
                Return False
            Else
                If workCommonTimeNode.PresetSubtype <> answerCommonTimeNode.PresetSubtype Then
                    Return False
                Else
                    If workCommonTimeNode.Acceleration <> answerCommonTimeNode.Acceleration Then
                        Return False
                    Else
                        If workCommonTimeNode.Deceleration <> answerCommonTimeNode.Deceleration Then
                            Return False
                        Else
                            If workCommonTimeNode.Fill <> answerCommonTimeNode.Fill Then
                                Return False
                            Else
                                If workCommonTimeNode.NodeType <> answerCommonTimeNode.NodeType Then
                                    Return False
                                Else
                                    ' CommonTimeNodeの子要素を判断します。
                                    Dim workStartConditionList = workCommonTimeNode.StartConditionList
                                    Dim answerStartConditionList = answerCommonTimeNode.StartConditionList
                                    ' The start-condition rules repeat those of
                                    ' IsSameCommonTimeNode3or4: present on one side fails, equal
                                    ' length is required, and delays are compared by position.
                                    If workStartConditionList Is Nothing Xor answerStartConditionList Is Nothing Then
                                        Return False
                                    End If
                                    If _
                                        workStartConditionList IsNot Nothing AndAlso
                                        Not workStartConditionList.Count.Equals(answerStartConditionList.Count) _
                                        Then
                                        Return False
                                    Else
                                        For i As Integer = 0 To If(workStartConditionList Is Nothing, 0, workStartConditionList.Count) - 1
                                            Dim workCon = workStartConditionList(i)
                                            Dim answerCon = answerStartConditionList(i)
                                            If Not workCon.Delay Is Nothing Xor Not answerCon.Delay Is Nothing Then
                                                Return False
                                            Else
                                                ' Both delays are known to be present or both absent
                                                ' here, so checking the answer side decides whether
                                                ' a value comparison is needed.
                                                If Not answerCon.Delay Is Nothing Then
                                                    If Not workCon.Delay.Equals(answerCon.Delay) Then
                                                        Return False
                                                    End If
                                                End If
                                            End If
                                        Next


                                        ' ChildTimeNodeListを取得します。
                                        Dim workChild = workCommonTimeNode.ChildTimeNodeList
                                        ' The effect's child list must exist on the work side
                                        ' before its AnimateMotion element can be read.
                                        If workChild Is Nothing Then
                                            Return False
                                        End If
                                        Dim answerChild = answerCommonTimeNode.ChildTimeNodeList

                                        ' AnimateMotion要素から各値を取得します。
                                        Dim workAnimate = workChild.AnimateMotion
                                        ' The effect must be a motion-path animation. A work
                                        ' effect without an AnimateMotion element fails.
                                        If workAnimate Is Nothing Then
                                            Return False
                                        End If
                                        ' Origin, path, path edit mode and point types are
                                        ' compared as plain values, so the path text must match
                                        ' exactly, point for point.
                                        Dim answerAnimate = answerChild.AnimateMotion

                                        ' AnimateMotionの属性値を比較します。
                                        If workAnimate.Origin <> answerAnimate.Origin Then
                                            Return False
                                        Else
                                            If workAnimate.Path <> answerAnimate.Path Then
                                                Return False
                                            Else
                                                If workAnimate.PathEditMode <> answerAnimate.PathEditMode _
                                                    Then
                                                    Return False
                                                Else
                                                    If workAnimate.PointTypes <> answerAnimate.PointTypes Then
                                                        ' When all four motion attributes match, execution
                                                        ' falls through to the behaviour comparison rather
                                                        ' than returning True.
                                                        Return False
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' CommonBehaviorの設定を比較します。
                                        Dim workBehavior = workAnimate.CommonBehavior
                                        ' The work animation must have a common behaviour element,
                                        ' because its time node holds the motion's own duration
                                        ' and fill.
                                        If workBehavior Is Nothing Then
                                            Return False
                                        End If
                                        Dim answerBehavior = answerAnimate.CommonBehavior

                                        Dim workBehaviorCTN = workBehavior.CommonTimeNode
                                        Dim answerBehaviorCTN = answerBehavior.CommonTimeNode

                                        ' The behaviour time node's duration and fill are the last
                                        ' values compared, and equal values on both give the final
                                        ' True.
                                        If workBehaviorCTN.Duration <> answerBehaviorCTN.Duration Then
                                            Return False
                                        Else
                                            If workBehaviorCTN.Fill <> answerBehaviorCTN.Fill Then
                                                Return False
                                            Else
                                                ' Reaching this line means every preset,
                                                ' start-condition, motion and behaviour setting
                                                ' matched the answer.
                                                Return True
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Function
End Class
