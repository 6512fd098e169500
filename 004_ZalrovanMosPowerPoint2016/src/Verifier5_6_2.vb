' Checks that the slide titled by SlideTitle in the work presentation animates its first graphic
' frame, a diagram, the same way as the answer presentation. VerifyInner reads both slides' timing
' trees and compares the time nodes with ids 1, 2 and 3 in that order, using the
' IsSameCommonTimeNode helpers, and then checks the build list. IsSameParallelTimeNode compares
' each effect node down to its target. IsSameTarget follows that target back through the slide's
' graphic frames to a drawing shape and compares its text. Only the work side is tested for
' Nothing; the answer side is read directly as the reference, and the first mismatch returns
' False.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
'''項目「5.6.2」の検証作業を担当するクラスです。
''' </summary>
Public Class Verifier5_6_2
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 本項目で操作されるスライドのタイトル
    ''' </summary>
    Private Const SlideTitle As String = "グラフ利用の目的"

    ''' <summary>
    '''項目「5.6.2」専用の検証処理を実装します。
    ''' </summary>
    ''' <returns>検証結果に問題がなければtrue、そうでなければfalse</returns>
    Protected Overrides Function VerifyInner() As Boolean
        ' Both slides are found by the same title, and IsSameTarget looks them up again the same
        ' way, so changing SlideTitle affects both places.
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(Verifier5_6_2.SlideTitle)
        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(Verifier5_6_2.SlideTitle)

        '比較対象のsp取得
        If workSlide Is Nothing OrElse workSlide.GraphicFrames Is Nothing Then Return False
        ' The animation id of the first graphic frame is kept because the build list checked at
        ' the end must name this id as its shape id.
        Dim oWorkGraphicFrame = workSlide.GraphicFrames.FirstOrDefault()
        Dim oWorkAniId = oWorkGraphicFrame.AnimationId

        ' A slide without timing, or without a time node list, has no animation to compare, so the
        ' check fails before any node is read.
        Dim WorkTiming As Timing = workSlide.Timing
        If WorkTiming Is Nothing Then
            '設定がない場合はここで終了
            Return False
        End If
        Dim AnswerTiming As Timing = answerSlide.Timing
        If AnswerTiming Is Nothing Then
            '設定がない場合はここで終了
            Return False
        End If

        Dim WorkTnList As TimeNodeList = WorkTiming.TimeNodeList
        If WorkTnList Is Nothing Then
            '設定がない場合はここで終了
            Return False
        End If
        Dim AnswerTnList As TimeNodeList = AnswerTiming.TimeNodeList
        If AnswerTnList Is Nothing Then
            '設定がない場合はここで終了
            Return False
        End If

        '以降、ctn1とctn2とctn3それぞれの属性を確認していく
        '===========================================================================
        '共通設定1
        'ctn1について
        Dim workCTn1 As CommonTimeNode = WorkTnList.GetCommonTimeNodeById(1)
        ' Nodes are fetched by the ids 1, 2 and 3, and each has its own comparison helper; a
        ' missing work node fails at once.
        If workCTn1 Is Nothing Then Return False
        Dim answerCTn1 As CommonTimeNode = AnswerTnList.GetCommonTimeNodeById(1)

        ' Node 1 must match on duration, node type and restart, and on the concurrent and
        ' next-action settings of its sequence child.
        Dim blnSame As Boolean = IsSameCommonTimeNode1(workCTn1, answerCTn1)

        If Not blnSame Then
            Return False
        End If

        '===========================================================================
        '共通設定2
        'ctn2について
        Dim workCTn2 As CommonTimeNode = WorkTnList.GetCommonTimeNodeById(2)
        If workCTn2 Is Nothing Then Return False
        Dim answerCTn2 As CommonTimeNode = AnswerTnList.GetCommonTimeNodeById(2)

        ' Node 2 is compared only on duration and node type; its children are then checked by
        ' count alone.
        blnSame = IsSameCommonTimeNode2(workCTn2, answerCTn2)

        If Not blnSame Then
            Return False
        End If

        '子の一致
        Dim wChildTnList As ChildTimeNodeList = workCTn2.ChildTimeNodeList
        ' A work node 2 without children fails; the answer's child list is taken as present.
        If wChildTnList Is Nothing Then Return False
        Dim aChildTnList As ChildTimeNodeList = answerCTn2.ChildTimeNodeList

        Dim workPar = wChildTnList.ParallelTimeNodeList
        Dim answerPar = aChildTnList.ParallelTimeNodeList
        ' Only the number of parallel children under node 2 is compared, not their contents; for
        ' example, 2 work entries against 3 answer entries fail here.
        If Not workPar.Count = answerPar.Count Then Return False

        '===========================================================================
        '共通設定3
        'ctn3について
        Dim workCTn3 As CommonTimeNode = WorkTnList.GetCommonTimeNodeById(3)
        If workCTn3 Is Nothing Then Return False
        Dim answerCTn3 As CommonTimeNode = AnswerTnList.GetCommonTimeNodeById(3)

        ' Node 3 is compared on fill and start conditions before its parallel children are walked
        ' one pair at a time.
        blnSame = IsSameCommonTimeNode3(workCTn3, answerCTn3)

        If Not blnSame Then
            Return False
        End If

        '子の一致
        Dim wChildTnList3 As ChildTimeNodeList = workCTn3.ChildTimeNodeList
        If wChildTnList3 Is Nothing Then Return False
        Dim aChildTnList3 As ChildTimeNodeList = answerCTn3.ChildTimeNodeList

        Dim workPar3 = wChildTnList3.ParallelTimeNodeList
        Dim answerPar3 = aChildTnList3.ParallelTimeNodeList
        ' The counts must be equal before the loop, because answerPar3 is indexed with the work
        ' side's indexes.
        If Not workPar3.Count = answerPar3.Count Then Return False

        ' The loop runs from index 1 to Count - 1, so the entry at index 0 is never passed to
        ' IsSameParallelTimeNode; with Count = 3, only indexes 1 and 2 are compared.
        For i = 1 To workPar3.Count - 1
            Dim subWpar As ParallelTimeNode = workPar3(i)
            Dim subAPar As ParallelTimeNode = answerPar3(i)

            If Not IsSameParallelTimeNode(subWpar, subAPar) Then Return False
        Next

        'BuildList
        Dim workBuildList As BuildList = WorkTiming.BuildList
        ' The build list ties the animation to the diagram's graphic frame and must exist on the
        ' work slide.
        If workBuildList Is Nothing Then Return False
        Dim answerBuildList As BuildList = AnswerTiming.BuildList

        If workBuildList.BuildGraphics Is Nothing Then Return False
        ' The graphic build must point at the frame whose animation id was read at the start of
        ' the method.
        If Not workBuildList.BuildGraphics.ShapeId.Equals(oWorkAniId) Then Return False
        ' UiExpand is copied from the answer's graphic build, so a differing value fails even if
        ' the animation itself matches.
        If Not workBuildList.BuildGraphics.UiExpand = answerBuildList.BuildGraphics.UiExpand Then Return False

        If workBuildList.BuildGraphics.BuildSubElement Is Nothing Then Return False
        If workBuildList.BuildGraphics.BuildSubElement.BuildDiagram Is Nothing Then Return False
        ' The build type is compared with the fixed string "one" rather than with the answer's
        ' value; in the Open XML schema this value builds the diagram one element at a time.
        If Not workBuildList.BuildGraphics.BuildSubElement.BuildDiagram.Build.Equals("one") Then Return False

        ' Reached only when every stage has passed; no earlier failure records which check failed.
        Return True
    End Function


    ''' <summary>
    '''共通設定同一チェック（１番）
    ''' </summary>
    ''' <param name="workCommonTimeNode">ユーザー作成用CommonTimeNode</param>
    ''' <param name="answerCommonTimeNode">検証用CommonTimeNode</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSameCommonTimeNode1(ByVal workCommonTimeNode As CommonTimeNode, _
        ByVal answerCommonTimeNode As CommonTimeNode) As Boolean

        '継続時間
        If (workCommonTimeNode.Duration Is Nothing) Xor (answerCommonTimeNode.Duration Is Nothing) Then Return False
        ' The Xor line above rejects the case where only one side has a duration, so here both are
        ' set or both are Nothing, and Equals runs only when both are set.
        If workCommonTimeNode.Duration IsNot Nothing Then
            If Not workCommonTimeNode.Duration.Equals(answerCommonTimeNode.Duration) Then Return False
        End If

        'ノードの型
        If Not workCommonTimeNode.NodeType = answerCommonTimeNode.NodeType Then Return False

        '前のエフェクトを継続する
        If Not workCommonTimeNode.Restart = answerCommonTimeNode.Restart Then Return False

        '子の一致
        Dim wChildTn As ChildTimeNodeList = workCommonTimeNode.ChildTimeNodeList
        ' Work-side children and their sequence node are required; the answer's are read without a
        ' check.
        If wChildTn Is Nothing Then Return False
        Dim aChildTn As ChildTimeNodeList = answerCommonTimeNode.ChildTimeNodeList

        'Sequence
        Dim wSeqTn As SequenceTimeNode = wChildTn.SequenceTimeNode
        If wSeqTn Is Nothing Then Return False
        Dim aSeqTn As SequenceTimeNode = aChildTn.SequenceTimeNode

        '複数効果の同時再生
        '＊独自拡張のため、属性がないことがある
        If Not wSeqTn.Concurrent = aSeqTn.Concurrent Then Return False

        '並べ替え方法
        '＊独自拡張のため、属性がないことがある
        If Not wSeqTn.NextAction = aSeqTn.NextAction Then Return False

        ' True only when duration, node type, restart and both sequence flags all agree.
        Return True

    End Function

    ''' <summary>
    ''' 共通設定同一チェック（２番）
    ''' </summary>
    ''' <param name="workCommonTimeNode">ユーザー作成用CommonTimeNode</param>
    ''' <param name="answerCommonTimeNode">検証用CommonTimeNode</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSameCommonTimeNode2(ByVal workCommonTimeNode As CommonTimeNode, _
        ByVal answerCommonTimeNode As CommonTimeNode) As Boolean

        '継続時間
        If (workCommonTimeNode.Duration Is Nothing) Xor (answerCommonTimeNode.Duration Is Nothing) Then Return False
        ' Uses the same duration comparison as node 1: a value on one side only fails, and two set
        ' values must be equal.
        If workCommonTimeNode.Duration IsNot Nothing Then
            If Not workCommonTimeNode.Duration.Equals(answerCommonTimeNode.Duration) Then Return False
        End If

        'ノードの型
        If Not workCommonTimeNode.NodeType = answerCommonTimeNode.NodeType Then Return False

        ' The children of node 2 are not examined here; VerifyInner compares only their count.
        Return True
    End Function

    ''' <summary>
    ''' 共通設定同一チェック（３番）
    ''' </summary>
    ''' <param name="workCommonTimeNode">ユーザー作成用CommonTimeNode</param>
    ''' <param name="answerCommonTimeNode">検証用CommonTimeNode</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSameCommonTimeNode3(ByVal workCommonTimeNode As CommonTimeNode, _
        ByVal answerCommonTimeNode As CommonTimeNode) As Boolean

        '引き渡し後の状態
        If Not workCommonTimeNode.Fill = answerCommonTimeNode.Fill Then Return False

        '開始のタイミング
        Dim wSCl As StartConditionList = workCommonTimeNode.StartConditionList
        ' A work node without start conditions fails. Otherwise the two lists must be the same
        ' length and are compared position by position, so the same conditions in a different
        ' order do not match.
        If wSCl Is Nothing Then Return False
        Dim aSCl As StartConditionList = answerCommonTimeNode.StartConditionList
        If Not wSCl.Count = aSCl.Count Then Return False

        For i = 0 To wSCl.Count - 1
            Dim sWs As Condition = wSCl(i)
            Dim sAs As Condition = aSCl(i)


            '遅延
            If (sWs.Delay Is Nothing) Xor (sAs.Delay Is Nothing) Then Return False
            ' Each condition pair must agree on delay, event and referenced time node, and for
            ' each of these a value present on one side only counts as a mismatch.
            If sWs.Delay IsNot Nothing Then
                If Not sWs.Delay.Equals(sAs.Delay) Then Return False
            End If

            'イベント
            If Object.Equals(sWs.Event, Nothing) Xor Object.Equals(sAs.Event, Nothing) Then Return False
            ' Object.Equals with Nothing tests for an unset event whatever the property's type;
            ' the values are compared with = only when both are set.
            If Not Object.Equals(sWs.Event, Nothing) Then
                If Not sWs.Event = sAs.Event Then Return False
            End If

            'TimeNode
            If (sWs.TimeNode Is Nothing) Xor (sAs.TimeNode Is Nothing) Then Return False
            ' Only the Val of the referenced time node is compared; for example, two conditions
            ' that both point at node 4 match.
            If sWs.TimeNode IsNot Nothing Then
                If Not sWs.TimeNode.Val = sAs.TimeNode.Val Then Return False
            End If
        Next

        ' An empty pair of condition lists also passes, because the loop then runs zero times.
        Return True
    End Function

    ''' <summary>
    '''並行設定同一チェック
    ''' </summary>
    ''' <param name="workPar">ユーザー作成用ParallelTimeNode</param>
    ''' <param name="answerPar">検証用ParallelTimeNode</param>
    ''' <returns></returns>
    ''' <remarks>false:非一致/true:一致</remarks>
    Private Function IsSameParallelTimeNode( _
        ByVal workPar As ParallelTimeNode, _
        ByVal answerPar As ParallelTimeNode) As Boolean

        '****　当該並行設定同一チェック　****
        Dim wCTn As CommonTimeNode = workPar.CommonTimeNode
        ' The outer parallel node is compared first on fill and start conditions, then its first
        ' nested parallel child, then that child's target text.
        If wCTn Is Nothing Then Return False
        Dim aCTn As CommonTimeNode = answerPar.CommonTimeNode

        '引き渡し後の状態
        If Not wCTn.Fill = aCTn.Fill Then Return False

        '開始のタイミング
        Dim wSCl As StartConditionList = wCTn.StartConditionList
        ' A work node with no start-condition list returns True at once, so the nested effect and
        ' its target are not compared at all in that case.
        If wSCl Is Nothing Then Return True
        Dim aSCl As StartConditionList = aCTn.StartConditionList
        If Not wSCl.Count = aSCl.Count Then Return False

        For i = 0 To wSCl.Count - 1
            Dim sWs As Condition = wSCl(i)
            Dim sAs As Condition = aSCl(i)

            '遅延
            If (sWs.Delay Is Nothing) Xor (sAs.Delay Is Nothing) Then Return False
            ' After the Xor test, both delays are set or both are unset, so testing the answer
            ' side alone is enough before Equals is called.
            If sAs.Delay IsNot Nothing Then
                If Not sWs.Delay.Equals(sAs.Delay) Then Return False
            End If


        Next

        '****　結合されたオブジェクトの設定同一チェック　****
        'Par
        '@id(p:childTnLst > p:par 部分/p:cTn@id)

        'CTN
        'childListの確認
        Dim wChildList As ChildTimeNodeList = wCTn.ChildTimeNodeList
        ' The nested child list must exist on the work side and hold as many parallel nodes as the
        ' answer's; only the first of them is compared further.
        If wChildList Is Nothing Then Return False
        Dim aChildList As ChildTimeNodeList = aCTn.ChildTimeNodeList

        If Not wChildList.ParallelTimeNodeList.Count = aChildList.ParallelTimeNodeList.Count Then Return False

        Dim wParProperty As ParallelTimeNode = wChildList.ParallelTimeNodeList.FirstOrDefault
        Dim aParProperty As ParallelTimeNode = aChildList.ParallelTimeNodeList.FirstOrDefault


        ' This inner node carries the effect: fill, node type, preset class, preset id and preset
        ' subtype must all match, so a different effect or variant fails here.
        Dim wProCTN As CommonTimeNode = wParProperty.CommonTimeNode
        If wProCTN Is Nothing Then Return False
        Dim aProCTN = aParProperty.CommonTimeNode

        If Not wProCTN.Fill = aProCTN.Fill Then Return False

        'ノードの型(@nodeType/p:cTn/p:cTn)
        If Not wProCTN.NodeType = aProCTN.NodeType Then Return False
        'プリセットのクラス(@presetClass)
        If Not wProCTN.PresetClass = aProCTN.PresetClass Then Return False
        'エフェクトのID(@preset/Id)
        If Not wProCTN.PresetId = aProCTN.PresetId Then Return False
        'エフェクトの種類(@presetSubtype)
        If Not wProCTN.PresetSubtype = aProCTN.PresetSubtype Then Return False


        '開始のタイミング
        Dim wproSC As StartConditionList = wProCTN.StartConditionList
        ' Unlike the outer node, a missing start-condition list on the effect node fails; only the
        ' delays are compared at each position.
        If wproSC Is Nothing Then Return False
        Dim aproSC As StartConditionList = aProCTN.StartConditionList
        If Not wproSC.Count = aproSC.Count Then Return False

        For i = 0 To wproSC.Count - 1
            Dim sWs As Condition = wproSC(i)
            Dim sAs As Condition = aproSC(i)


            '遅延
            If (sWs.Delay Is Nothing) Xor (sAs.Delay Is Nothing) Then Return False
            If sAs.Delay IsNot Nothing Then
                If Not sWs.Delay.Equals(sAs.Delay) Then Return False
            End If

        Next

        '*******************************************
        'テキスト
        Dim wfTargetElm As TargetElement = GetTargetElemnt(wProCTN)
        ' The target is taken from the effect's set behavior; a work effect without one fails, and
        ' the answer's is used without a check.
        If wfTargetElm Is Nothing Then Return False
        Dim afTargetElm As TargetElement = GetTargetElemnt(aProCTN)

        'shapeId(p:tgtE1/p:spTgt/@spid)
        '当該図形のアニメーションIDはGraphicElement要素の@DiagramID
        If Not IsSameTarget(wfTargetElm, afTargetElm) Then Return False

        '下のTarget要素（その要素がシェイプ内部のテキストである）
        '結合対象：
        'グラフィックフレームへのアニメーション毎に異なるシェイプ
        '（p:tgtE1/p:spTgt/p:txEl/@idx）
        '同一グラフィックフレーム内の一連シェイプを、順に結合
        'GraphicFrameのアニメーションID(sp/@animid)
        'GraphicElementのModelId(GraphicElement/@modelId)

        Return True

    End Function

    ''' <summary>
    ''' DiagramのTargetElementを返す
    ''' </summary>
    ''' <param name="CTn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTargetElemnt(ByVal CTn As CommonTimeNode) As TargetElement
        ' Follows the path child list, set behavior, common behavior, and returns Nothing at the
        ' first missing link, so callers only need to test the result.
        If CTn.ChildTimeNodeList Is Nothing Then Return Nothing
        If CTn.ChildTimeNodeList.SetBehavior Is Nothing Then Return Nothing
        If CTn.ChildTimeNodeList.SetBehavior.CommonBehavior Is Nothing Then Return Nothing

        Return CTn.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement
    End Function

    ''' <summary>
    ''' 結合先の図形の判定
    ''' </summary>
    ''' <param name="workTargetElement">ユーザー作成用TargetElement</param>
    ''' <param name="answerTargetElement">検証用TargetElement</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSameTarget(ByVal workTargetElement As TargetElement, _
           ByVal answerTargetElement As TargetElement) As Boolean

        'shapeId(p:tgtE1/p:spTgt/@spid)
        '各図形に対し@spidが異なる
        '対象となる図形とGraphicElement要素の@DiagramIDを確認し
        '一致するGraphicElement要素を確認し
        '対象の図形と同一グラフィックフレーム内のGraphicElement要素を特定し
        '各@modelIdを図形関連付けに利用する
        Dim wTgtId As String
        Dim aTgtId As String
        Dim wDgmId As String
        Dim aDgmId As String

        ' Only the work target's shape-target chain is checked for Nothing; the answer's chain is
        ' read directly.
        If workTargetElement.ShapeTarget Is Nothing Then Return False
        If workTargetElement.ShapeTarget.GraphicElement Is Nothing Then Return False
        If workTargetElement.ShapeTarget.GraphicElement.Diagram Is Nothing Then Return False

        ' The shape id selects the graphic frame by its animation id, and the diagram id selects
        ' the drawing shape inside that frame by its model id.
        wTgtId = workTargetElement.ShapeTarget.ShapeId
        wDgmId = workTargetElement.ShapeTarget.GraphicElement.Diagram.Id
        aTgtId = answerTargetElement.ShapeTarget.ShapeId
        aDgmId = answerTargetElement.ShapeTarget.GraphicElement.Diagram.Id

        ' The slides are looked up again by title because this helper receives only the two target
        ' elements.
        Dim wSlide As Slide = WorkDocument.Slides.GetBySlideTitle(Verifier5_6_2.SlideTitle)
        Dim aSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(Verifier5_6_2.SlideTitle)

        ' Frames without an animation id are skipped; for example, a target shape id of "4"
        ' selects the first frame whose animation id equals "4".
        Dim wTargetGFrame As GraphicFrame = wSlide.GraphicFrames.FirstOrDefault(Function(g) g.AnimationId IsNot Nothing AndAlso g.AnimationId.Equals(wTgtId))
        If wTargetGFrame Is Nothing Then Return False
        Dim aTargetGFrame As GraphicFrame = aSlide.GraphicFrames.FirstOrDefault(Function(g) g.AnimationId IsNot Nothing AndAlso g.AnimationId.Equals(aTgtId))

        ' The drawing reached through the frame's relationship ids holds the diagram's shapes; the
        ' shape whose model id equals the diagram id is the element the effect animates.
        Dim wTargetShape As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Office.Drawing.Shape = wTargetGFrame.Graphic.GraphicData.RelationshipIds.Drawing.ShapeTree.Shapes.FirstOrDefault( _
        Function(s) s.ModelId.Equals(wDgmId))
        If wTargetShape Is Nothing Then Return False
        Dim aTargetShape As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Office.Drawing.Shape = aTargetGFrame.Graphic.GraphicData.RelationshipIds.Drawing.ShapeTree.Shapes.FirstOrDefault( _
        Function(s) s.ModelId.Equals(aDgmId))

        'Textの同一点検
        If Not wTargetShape.Text.Equals(aTargetShape.Text) Then Return False

        ' The targets count as the same when their drawing shapes have equal text; the shape and
        ' diagram ids themselves may differ between the two documents.
        Return True
    End Function

End Class
