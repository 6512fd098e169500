' Checks that the slide titled SlideTitle carries a diagram animation matching the answer
' document's animation. VerifyInner walks both slides' timing trees in step: the time nodes with
' ids 1 and 2, then each parallel effect group under node 2. It requires equal durations, node
' types, fill, start delays, presets and target text. It then checks the work slide's build list
' for a diagram build entry on the graphic frame it took first. Each helper takes a work node and
' its answer counterpart and returns False at the first difference, so VerifyInner stops as soon
' as any helper reports a mismatch.
Option Strict On

Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' 「4.6.2　プレゼンテーション要素にアニメーションを適用できる」の検証を行うオブジェクトです.
''' </summary>
''' <remarks></remarks>
Public Class Verifier4_6_2
    Inherits AbstractPresentationDocumentVerifier
    ''' <summary>
    ''' 検証対象のスライドのタイトルです.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const SlideTitle As String = "リニューアルのポイント"

    ''' <summary>
    ''' 「4.6.2」の検証を行います.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean
        ' Both documents are looked up by the same title, so the work slide must keep that exact
        ' title for any check to pass.
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(SlideTitle)
        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(SlideTitle)
        ' 回答用ファイル作成時のアニメーション対象のグラフィック図を取得
        If (workSlide Is Nothing OrElse workSlide.GraphicFrames Is Nothing) Then
            Return False
        End If

        ' The first graphic frame on the work slide is taken as the animated diagram, and its
        ' AnimationId must later equal the build list entry's ShapeId.
        Dim workGraphicFrame = workSlide.GraphicFrames.FirstOrDefault()
        Dim workGraphicFrameAnimationId = workGraphicFrame.AnimationId

        '//////ノード定義を取り出す//////////
        Dim workTiming = workSlide.Timing
        ' A slide with no timing element has no animations at all, so verification fails here
        ' rather than later in the tree walk.
        If (workTiming Is Nothing) Then
            Return False
        End If

        Dim answerTiming = answerSlide.Timing
        If (answerTiming Is Nothing) Then
            Return False
        End If

        Dim workTimeNodeList = workTiming.TimeNodeList
        If (workTimeNodeList Is Nothing) Then
            Return False
        End If

        Dim answerTimeNodeList = answerTiming.TimeNodeList
        If (answerTimeNodeList Is Nothing) Then
            Return False
        End If



        '1つめのノードを比較する
        Dim workFirstNode = workTimeNodeList.GetCommonTimeNodeById(1)
        ' Nodes are fetched by their numeric id attribute, so both documents must number their
        ' timing nodes identically for the pairs to line up.
        If (workFirstNode Is Nothing) Then
            Return False
        End If

        Dim answerFirstNode = answerTimeNodeList.GetCommonTimeNodeById(1)

        ' For node 1 the restart setting and its child sequence's concurrency and next action are
        ' also compared, beyond duration and node type.
        If (IsSameCommonTimeNode1(workFirstNode, answerFirstNode) = False) Then
            Return False
        End If

        '2つめのノードを比較する
        Dim workSecondNode = workTimeNodeList.GetCommonTimeNodeById(2)
        If (workSecondNode Is Nothing) Then
            Return False
        End If

        Dim answerSecondNode = answerTimeNodeList.GetCommonTimeNodeById(2)

        ' Node 2 is compared only on duration and type, because its child effect groups are
        ' compared one by one below.
        If (IsSameCommonTimeNode2(workSecondNode, answerSecondNode) = False) Then
            Return False
        End If


        '---//////２つめのノード内にある効果指定ノードを比較する//////-----
        Dim workSecondNodeChildTimeNodeList = workSecondNode.ChildTimeNodeList
        If (workSecondNodeChildTimeNodeList Is Nothing) Then
            Return False
        End If

        Dim answerSecondNodeChildTimeNodeList = answerSecondNode.ChildTimeNodeList
        Dim workParallelTimeNodes = workSecondNodeChildTimeNodeList.ParallelTimeNodeList

        Dim answerParallelTimeNodes = answerSecondNodeChildTimeNodeList.ParallelTimeNodeList

        ' Equal counts let the loop below index both lists with the same index.
        If (workParallelTimeNodes.Count <> answerParallelTimeNodes.Count) Then
            Return False
        End If


        '最初の要素ノードは同じであることを確認する
        Dim workFirstParallelNode = workParallelTimeNodes(0)
        Dim answerFirstParallelNode = answerParallelTimeNodes(0)
        ' The first group is matched by the text of the shape its target points at, not by timing
        ' attributes, while later groups go through IsSameParallelTimeNode.
        If (IsSameShape(workFirstParallelNode, answerFirstParallelNode) = False) Then
            Return False
        End If

        Dim index As Integer
        '一つ目以降の子段落内にある効果指定ノードを定義を比較する
        For index = 1 To workParallelTimeNodes.Count - 1
            Dim workParallelNode = workParallelTimeNodes(index)
            Dim answerParallelNode = answerParallelTimeNodes(index)

            '効果指定ノード内のアニメーション効果ノード内の[stCn]定義を解析して、目標要素を得る
            If (IsSameParallelTimeNode(workParallelNode, answerParallelNode) = False) Then
                Return False
            End If
        Next


        ' The build list is read only from the work document; the answer document's build list is
        ' never consulted.
        Dim workBuildList = workTiming.BuildList
        If (workBuildList Is Nothing) Then
            Return False
        End If

        'ビルドリストのビルドアイテムの[spid]属性のIDにより、アニメーションを適用するグラフィックフレームの特定
        ' Without a graphic build entry, no build order is set for the diagram.
        If (workBuildList.BuildGraphics Is Nothing) Then
            Return False
        End If

        'グラフィックのアニメーション属性確認
        If Not (workBuildList.BuildGraphics.ShapeId.Equals(workGraphicFrameAnimationId)) Then
            ' Reached when the build entry names a shape other than the graphic frame taken at the
            ' top of this method.
            Return False
        End If

        If (workBuildList.BuildGraphics.BuildSubElement Is Nothing) Then
            Return False
        End If
        If (workBuildList.BuildGraphics.BuildSubElement.BuildDiagram Is Nothing) Then
            Return False
        End If

        ' The build type is compared against the literal "one" with case-sensitive String.Equals,
        ' so any other build value fails.
        If Not (workBuildList.BuildGraphics.BuildSubElement.BuildDiagram.Build.Equals("one")) Then
            Return False
        End If


        ' Reached only when every timing node pair and the build list check have passed.
        Return True
    End Function

    ''' <summary>
    ''' 同じ内容のCommonTimeNode要素であるかを検証します.
    ''' </summary>
    ''' <param name="workCommonTimeNode">検証対象のCommonTimeNodeの要素.</param>
    ''' <param name="answerCommonTimeNode">回答ファイル作成時のCommonTimeNodeの要素.</param>
    ''' <returns>同じCommonTimeNodeの要素である場合にTrueを返します.</returns>
    ''' <remarks></remarks>
    Private Function IsSameCommonTimeNode1(workCommonTimeNode As CommonTimeNode, answerCommonTimeNode As CommonTimeNode) As Boolean

        ' Xor is True exactly when one side has a duration and the other has none, so durations
        ' must be both absent or both present.
        If (workCommonTimeNode.Duration Is Nothing) Xor (answerCommonTimeNode.Duration Is Nothing) Then
            Return False
        End If

        If (workCommonTimeNode.Duration IsNot Nothing) Then
            ' With both durations present they must be equal; with both absent this comparison is
            ' skipped.
            If (Not workCommonTimeNode.Duration.Equals(answerCommonTimeNode.Duration)) Then
                Return False
            End If
        End If


        If (Not workCommonTimeNode.NodeType = answerCommonTimeNode.NodeType) Then
            Return False
        End If

        ' Restart is compared only for node 1; IsSameCommonTimeNode2 does not look at it.
        If (Not workCommonTimeNode.Restart = answerCommonTimeNode.Restart) Then
            Return False
        End If
        Dim workFirstNodeChildTimeNodeList = workCommonTimeNode.ChildTimeNodeList
        If (workFirstNodeChildTimeNodeList Is Nothing) Then
            Return False
        End If

        Dim answerFirstNodeChildTimeNodeList = answerCommonTimeNode.ChildTimeNodeList
        ' The first node's children are expected to hold a sequence node, whose settings are
        ' compared next.
        Dim workFirstSequenceTimeNode = workFirstNodeChildTimeNodeList.SequenceTimeNode

        If (workFirstSequenceTimeNode Is Nothing) Then
            Return False
        End If

        Dim answerFirstSequenceTimeNode = answerFirstNodeChildTimeNodeList.SequenceTimeNode

        ' Xor fails when exactly one sequence is marked concurrent, so both must agree.
        If (workFirstSequenceTimeNode.Concurrent Xor answerFirstSequenceTimeNode.Concurrent) Then
            Return False
        End If

        If (Not workFirstSequenceTimeNode.NextAction = answerFirstSequenceTimeNode.NextAction) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 同じ内容のCommonTimeNode要素であるかを検証します.
    ''' </summary>
    ''' <param name="workCommonTimeNode">検証対象のCommonTimeNodeの要素.</param>
    ''' <param name="answerCommonTimeNode">回答ファイル作成時のCommonTimeNodeの要素.</param>
    ''' <returns>同じCommonTimeNodeの要素である場合にTrueを返します.</returns>
    ''' <remarks></remarks>
    Private Function IsSameCommonTimeNode2(workCommonTimeNode As CommonTimeNode, answerCommonTimeNode As CommonTimeNode) As Boolean

        ' Same null-then-value duration rule as IsSameCommonTimeNode1, without the restart and
        ' child sequence checks.
        If (workCommonTimeNode.Duration Is Nothing) Xor (answerCommonTimeNode.Duration Is Nothing) Then
            Return False
        End If

        If (workCommonTimeNode.Duration IsNot Nothing) Then
            If (Not workCommonTimeNode.Duration.Equals(answerCommonTimeNode.Duration)) Then
                Return False
            End If
        End If


        If (Not workCommonTimeNode.NodeType = answerCommonTimeNode.NodeType) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 同じ内容のParallelTimeNode要素であるかを検証します.
    ''' </summary>
    ''' <param name="workPar">検証対象のParallelTimeNodeの要素.</param>
    ''' <param name="answerPar">回答ファイル作成時のParallelTimeNodeの要素.</param>
    ''' <returns>同じParallelTimeNodeの要素である場合にTrueを返します.</returns>
    ''' <remarks></remarks>
    Private Function IsSameParallelTimeNode(workPar As ParallelTimeNode, answerPar As ParallelTimeNode) As Boolean
        '効果指定ノード内のアニメーション効果ノード内の[stCn]定義を解析して、目標要素を得る
        Dim workCTn = workPar.CommonTimeNode
        If (workCTn Is Nothing) Then
            Return False
        End If

        Dim answerCTn = answerPar.CommonTimeNode

        'Fillの確認
        If (workCTn.Fill <> answerCTn.Fill) Then
            Return False
        End If

        '開始条件リスト
        Dim workStartConditionList = workCTn.StartConditionList
        If (workStartConditionList Is Nothing) Then
            Return False
        End If
        Dim answerStartConditionList = answerCTn.StartConditionList


        ' Start conditions are paired by position, so the order matters as well as the count.
        If (workStartConditionList.Count <> answerStartConditionList.Count) Then
            Return False
        End If

        Dim index As Integer
        For index = 0 To workStartConditionList.Count - 1
            Dim workCondition = workStartConditionList(index)
            Dim answerCondition = answerStartConditionList(index)

            If (workCondition.Delay Is Nothing) Xor (answerCondition.Delay Is Nothing) Then
                Return False
            End If

            ' After the Xor check both delays are either set or unset, so testing the answer side
            ' decides for both.
            If (answerCondition.Delay IsNot Nothing) Then
                If (Not workCondition.Delay.Equals(answerCondition.Delay)) Then
                    Return False
                End If
            End If

        Next

        '---//////２つめのノード内にある効果指定ノードを比較する//////-----
        Dim workChildTimeNodeList = workCTn.ChildTimeNodeList
        If (workChildTimeNodeList Is Nothing) Then
            Return False
        End If

        Dim answerChildTimeNodeList = answerCTn.ChildTimeNodeList
        Dim workParallelTimeNodes = workChildTimeNodeList.ParallelTimeNodeList

        Dim answerParallelTimeNodes = answerChildTimeNodeList.ParallelTimeNodeList

        ' All child groups are counted, but only the first one is descended into below.
        If (workParallelTimeNodes.Count <> answerParallelTimeNodes.Count) Then
            Return False
        End If

        Dim workFirstParallelNode = workParallelTimeNodes.FirstOrDefault()
        Dim answerFirstParallelNode = answerParallelTimeNodes.FirstOrDefault()

        '2段落目の[cTn]要素を取得
        Dim workCTn2 = workFirstParallelNode.CommonTimeNode
        If (workCTn2 Is Nothing) Then
            Return False
        End If

        Dim answerCTn2 = answerFirstParallelNode.CommonTimeNode

        'Fillの確認
        If (workCTn2.Fill <> answerCTn2.Fill) Then
            Return False
        End If

        '開始条件リスト
        Dim workStartConditionList2 = workCTn2.StartConditionList
        If (workStartConditionList2 Is Nothing) Then
            Return False
        End If
        Dim answerStartConditionList2 = answerCTn2.StartConditionList


        ' Second-level start conditions follow the same positional pairing and delay rule as the
        ' first level.
        If (workStartConditionList2.Count <> answerStartConditionList2.Count) Then
            Return False
        End If

        For index = 0 To workStartConditionList2.Count - 1
            Dim workCondition = workStartConditionList2(index)
            Dim answerCondition = answerStartConditionList2(index)

            If (workCondition.Delay Is Nothing) Xor (answerCondition.Delay Is Nothing) Then
                Return False
            End If

            If (answerCondition.Delay IsNot Nothing) Then
                If (Not workCondition.Delay.Equals(answerCondition.Delay)) Then
                    Return False
                End If
            End If

        Next

        '子段落リストの個数を確認（１つしか持たない前提）
        Dim workChildTimeNodeList2 = workCTn2.ChildTimeNodeList
        If (workChildTimeNodeList2 Is Nothing) Then
            Return False
        End If

        Dim answerChildTimeNodeList2 = answerCTn2.ChildTimeNodeList
        Dim workParellelTimeNodeList2 = workChildTimeNodeList2.ParallelTimeNodeList
        Dim answerParellelTimeNodeList2 = answerChildTimeNodeList2.ParallelTimeNodeList


        ' Only the count is compared here; the first entry alone is examined further.
        If (workParellelTimeNodeList2.Count <> answerParellelTimeNodeList2.Count) Then
            Return False
        End If

        '目標要素Shape要素で指定されたプレースホルダーの種類を確認する
        Dim workFirstParllerlTimeNode2 = workParellelTimeNodeList2.FirstOrDefault()
        Dim answerFirstParallelTimeNode2 = answerParellelTimeNodeList2.FirstOrDefault()

        '3段落目の[cTn]要素を取得
        Dim workCTn3 = workFirstParllerlTimeNode2.CommonTimeNode
        If (workCTn3 Is Nothing) Then
            Return False
        End If

        Dim answerCTn3 = answerFirstParallelTimeNode2.CommonTimeNode

        If (workCTn3.Fill <> answerCTn3.Fill) Then
            Return False
        End If

        ' Node type, preset class, preset id and preset subtype together identify which built-in
        ' effect and variant is applied, so all four must match.
        If (workCTn3.NodeType <> answerCTn3.NodeType) Then
            Return False
        End If

        If (workCTn3.PresetClass <> answerCTn3.PresetClass) Then
            Return False
        End If

        If (workCTn3.PresetId <> answerCTn3.PresetId) Then
            Return False
        End If

        If (workCTn3.PresetSubtype <> answerCTn3.PresetSubtype) Then
            Return False
        End If

        '目標要素の参照
        Dim workTargetElement As TargetElement = GetTargetElemnt(workCTn3)
        ' GetTargetElemnt returns Nothing when the child list, set behavior or common behavior is
        ' absent, so a work effect without a set behavior fails here.
        If (workTargetElement Is Nothing) Then
            Return False
        End If

        Dim answerTargetElement As TargetElement = GetTargetElemnt(answerCTn3)

        ' The targets are compared by resolving each to a diagram shape and comparing its text,
        ' not by comparing raw ids across documents.
        If (IsSameTarget(workTargetElement, answerTargetElement) = False) Then
            Return False
        End If


        Return True
    End Function

    ''' <summary>同じ図形であるかを確認する</summary>
    ''' <param name="workPar">検証対象のParallelTimeNodeの要素.</param>
    ''' <param name="answerPar">回答ファイル作成時のParallelTimeNodeの要素.</param>
    ''' <returns>同じ図形である場合にTrueを返します.</returns>
    ''' <remarks></remarks>
    Private Function IsSameShape(workPar As ParallelTimeNode, answerPar As ParallelTimeNode) As Boolean

        '目標要素を取得する
        If (workPar.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.TargetElement)().FirstOrDefault() Is Nothing) Then
            ' Descendants searches the whole subtree of the group, so the first target element in
            ' document order is used, whatever its nesting depth.
            Return False
        End If

        ' Each wrapper is built with its own document so that its ShapeTarget resolves the shape
        ' within that document.
        Dim workTargetElement As New TargetElement(Me.WorkDocument, workPar.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.TargetElement)().FirstOrDefault())
        Dim answerTargetElement As New TargetElement(Me.AnswerDocument, answerPar.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.TargetElement)().FirstOrDefault())

        Dim workTargetShape = workTargetElement.ShapeTarget.Shape

        If (workTargetShape Is Nothing) Then
            Return False
        End If

        Dim answerTargetShape = answerTargetElement.ShapeTarget.Shape

        ' Object.Equals treats two Nothing texts as equal and Nothing against a value as
        ' different.
        If (Not Object.Equals(workTargetShape.Text, answerTargetShape.Text)) Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' 目標要素であるTargetElementを取得する関数です.
    ''' </summary>
    ''' <param name="CTn">検証対象のParallelTimeNodeの要素.</param>
    ''' <returns>検証対象となるTargetElement要素を返します.</returns>
    ''' <remarks></remarks>
    Private Function GetTargetElemnt(CTn As CommonTimeNode) As TargetElement

        ' The path followed is cTn, then child list, then set behavior, then common behavior, then
        ' its target element; a missing link yields Nothing.
        Dim tarNode = CTn.ChildTimeNodeList
        If tarNode Is Nothing Then Return Nothing
        Dim tarsetBehaviour = tarNode.SetBehavior
        If tarsetBehaviour Is Nothing Then Return Nothing
        Dim tarCBhe = CTn.ChildTimeNodeList.SetBehavior.CommonBehavior
        If tarCBhe Is Nothing Then Return Nothing

        Return CTn.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement
    End Function
    ''' <summary>
    ''' 同じ内容のTargetElement要素であるかを検証します.
    ''' </summary>
    ''' <param name="workTargetElement">検証対象のTargetElement要素.</param>
    ''' <param name="answerTargetElement">回答ファイル作成時のTargetElementの要素.</param>
    ''' <returns>同じTargetElement要素である場合にTrueを返します.</returns>
    ''' <remarks></remarks>
    Private Function IsSameTarget(workTargetElement As TargetElement, answerTargetElement As TargetElement) As Boolean
        Dim workTargetShapeId As String
        Dim answerTargetShapeId As String
        Dim workTargetDiagramId As String
        Dim answerTargetDiagramId As String

        '目標要素ないのShapeのIDと所属するグラフィックのモデルIDをShape要素で指定されたプレースホルダーの種類を確認する
        If (workTargetElement.ShapeTarget Is Nothing) Then
            Return False
        End If

        If (workTargetElement.ShapeTarget.GraphicElement Is Nothing) Then
            Return False
        End If

        If (workTargetElement.ShapeTarget.GraphicElement.Diagram Is Nothing) Then
            Return False
        End If

        '検証対象の目標要素に含まれるIDを取り出す
        workTargetShapeId = workTargetElement.ShapeTarget.ShapeId
        ' ShapeId is matched against a graphic frame's AnimationId, and Diagram.Id against a
        ' drawing shape's ModelId, to reach the node inside the diagram.
        workTargetDiagramId = workTargetElement.ShapeTarget.GraphicElement.Diagram.Id
        answerTargetShapeId = answerTargetElement.ShapeTarget.ShapeId
        answerTargetDiagramId = answerTargetElement.ShapeTarget.GraphicElement.Diagram.Id

        'アニメーションIDからグラフィック要素を参照する
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(SlideTitle)
        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(SlideTitle)

        ' The lambda returns True only for a frame whose AnimationId is set and equals the target
        ' shape id; FirstOrDefault returns Nothing if no frame matches.
        Dim workGraphicFrame = workSlide.GraphicFrames.FirstOrDefault(Function(g) If(g.AnimationId IsNot Nothing AndAlso g.AnimationId.Equals(workTargetShapeId), True, False))
        If (workGraphicFrame Is Nothing) Then
            Return False
        End If

        Dim answerGraphicFrame = answerSlide.GraphicFrames.FirstOrDefault(Function(g) If(g.AnimationId IsNot Nothing AndAlso g.AnimationId.Equals(answerTargetShapeId), True, False))

        'グラフィック要素からモデルが一致するShapeを取得
        Dim workTargetShape = workGraphicFrame.Graphic.GraphicData.RelationshipIds.Drawing.ShapeTree.Shapes.FirstOrDefault(Function(s) s.ModelId.Equals(workTargetDiagramId))
        If (workTargetShape Is Nothing) Then
            Return False
        End If

        Dim answerTargetShape = answerGraphicFrame.Graphic.GraphicData.RelationshipIds.Drawing.ShapeTree.Shapes.FirstOrDefault(Function(s) s.ModelId.Equals(answerTargetDiagramId))

        'テキストを比較
        If (Not workTargetShape.Text.Equals(answerTargetShape.Text)) Then
            Return False
        End If


        Return True
    End Function

End Class
