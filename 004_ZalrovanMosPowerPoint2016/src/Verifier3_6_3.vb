Imports P = DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
''' <summary>
''' Passes only when three things hold. The work slide's main animation sequence has as many steps
''' as the model's. Each step targets a shape with the same name as the model's step at that
''' position. The step that animates the contact shape has the same start and preset settings as the
''' model's.
''' </summary>
Public Class Verifier3_6_3
    Inherits AbstractPresentationDocumentVerifier
    ''' <summary>
    ''' Title text used to find the matching slide in both the work and the model presentation, so
    ''' the two slides are compared with each other.
    ''' </summary>
    Const MeanTitleText As String = "お客様のご予算・ご希望に合わせたさまざまなアレンジメントをご用意しています"
    ''' <summary>
    ''' The contact shape is the first shape in the slide's shape tree whose text contains this
    ''' phrase, and it is looked up the same way on each slide.
    ''' </summary>
    Const MeanShapeText As String = "お気軽にお問い合わせください"
    ''' <summary>
    ''' Compares the two slides in stages: slide and shape lookup, an existence check on the
    ''' animation target, equal main-sequence step counts, shape names matched step by step, and
    ''' then a deep comparison of the one step that animates the contact shape. The first failing
    ''' stage returns False.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' 統合文書
        Dim workSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        ' Without the titled slide in the work file there is nothing to check.
        If workSlide Is Nothing Then
            Return False
        End If

        ' 模範文書
        Dim answerSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'メインのShape取得
        Dim workShape As Shape = workSlide.ShapeTree.FirstOrDefault(Function(sp) sp.Text.Contains(MeanShapeText))
        ' No shape containing the contact phrase means the step that animates it cannot be found
        ' later, so the check fails here.
        If workShape Is Nothing Then
            Return False
        End If
        Dim answerShape As Shape = answerSlide.ShapeTree.FirstOrDefault(Function(sp) sp.Text.Contains(MeanShapeText))

        '時系列データで検証
        Dim workTiming As Timing = workSlide.Timing
        Dim answerTiming As Timing = answerSlide.Timing

        ' A slide with no animations has no timing element, so the task was not done.
        If workTiming Is Nothing Then
            Return False
        End If

        If answerTiming Is Nothing Then
            Return False
        End If

        ' 作問者はアニメーションオブジェクトシェイプのみ設定しているため、その存在だけ検証する
        If workTiming.Source.Descendants(Of P.ShapeTarget).FirstOrDefault(Function(st) st.ShapeId.HasValue AndAlso st.ShapeId.Value.Equals(workShape.AnimationId)) Is Nothing Then
            ' Reached when no shape target anywhere in the timing tree refers to the contact
            ' shape's AnimationId. This loose check comes before the stricter comparison of
            ' main-sequence steps.
            Return False
        End If


        Dim workTimeNodeList As TimeNodeList = workTiming.TimeNodeList

        ' The timing element exists but has no time node list to walk.
        If workTimeNodeList Is Nothing Then
            Return False
        End If

        Dim answerTimeNodeList As TimeNodeList = answerTiming.TimeNodeList

        If answerTimeNodeList Is Nothing Then
            Return False
        End If

        ' システムで生成されるTimeLineは同じ数である
        ' 【例】
        ' <p:timing>
        '   <p:tnLst>
        '     <p:par>
        '       <p:cTn xmlns:a="http://schemas.openxmlformats.org/drawingml/2006/main" id="1" dur="indefinite" restart="never" nodeType="tmRoot">
        '         <p:childTnLst>
        '           <p:seq concurrent="1" nextAction="seek">
        '             <p:cTn id="2" dur="indefinite" nodeType="mainSeq">
        '               <p:childTnLst>
        '                 <p:par>
        '                   ～～～
        '                 </p:par>
        '                 <p:par>
        '                   ～～～
        '                 </p:par>
        '                 <p:par>
        '                   ～～～
        '                 </p:par>
        '               </p:childTnLst>
        '             </p:cTn>
        '           </p:seq>
        '         </p:childTnLst>
        '       </p:cTn>
        '     </p:par>
        '   </p:tnLst>
        'あえて、nextAction="seek"、 nodeType="mainSeq"を残して、
        ' <p:par>タグはGetParallelTimeNodeList () に取得している
        Dim workParList = GetParallelTimeNodeList(workTimeNodeList)
        ' Both lists come from the same fixed path, so they return Nothing under the same
        ' structural rules and hold the direct child par elements of the main sequence.
        Dim answerParList = GetParallelTimeNodeList(answerTimeNodeList)
        ' Nothing means the timing did not match the expected root par, concurrent seek sequence
        ' and indefinite mainSeq node.
        If workParList Is Nothing OrElse answerParList Is Nothing Then
            Return False
        End If

        ' システムで生成されるTimeLineは同じ数である
        If workParList.Count() <> answerParList.Count() Then
            ' Each par is one step, so a different count fails before any step is compared; for
            ' example, 2 work steps against 3 model steps returns False.
            Return False
        End If

        ' 仮にソートされた時系列データでも全部取る
        Dim iParCount As Integer = workParList.Count() - 1
        ' 一つ目のパラグラフに設定したオプジェクトが先であることを確認
        ' システム化された時系列データは連番順であることを前提とする
        ' 例：workParList.Item(0)._Source.Descendants(Of P.ShapeTarget)から取得したShapeIdは１
        For index = 0 To iParCount
            ' Steps are paired by position, so the same shapes animated in a different order fail
            ' at the first mismatched index.
            Dim workPar As ParallelTimeNode = workParList(index)
            Dim answerPar As ParallelTimeNode = answerParList(index)

            ' 時系列データの中現れるパラグラフを取得
            Dim workShapeTraget As P.ShapeTarget = workPar.Source.Descendants(Of P.ShapeTarget).FirstOrDefault()
            ' A step with no shape target cannot be tied to a shape, so the work file fails.
            If workShapeTraget Is Nothing Then
                Return False
            End If
            ' Only the first shape target inside each step is compared, on both sides.
            Dim answerShapeTraget As P.ShapeTarget = answerPar.Source.Descendants(Of P.ShapeTarget).FirstOrDefault()

            ' パラグラフのShapeは指定したシェイプと同じもであること
            ' ShapeIdは実際のShapeId、AnimationIdはアニメーションオプジェクトのIDである
            ' 例：ShapeId 47　AnimationId:{E8D839A3-5A60-4D55-B499-F822E694DBA9}
            Dim workShapeFeature As Shape = workSlide.ShapeTree.GetShapeById(workShapeTraget.ShapeId.Value)
            ' The shapes are compared by Name rather than by id, so the two files do not need
            ' matching shape ids.
            Dim answerShapeFeature As Shape = answerSlide.ShapeTree.GetShapeById(answerShapeTraget.ShapeId.Value)

            ' For example, if step 0 targets a shape named Title 1 in the work file but Picture 3
            ' in the model, the check returns False here.
            If Not workShapeFeature.Name.Equals(answerShapeFeature.Name) Then
                Return False
            End If
        Next

        ' タグを指定する
        ' <p:par>にはアニメーションオプジェクトのIDは一つだけ
        ' <p:par>にはParallelTimeNode​と設定したアニメーションの関係は一対一
        ' <p:par>を作成したパラグラフは一つを取得することになる
        Dim workPar2 As ParallelTimeNode = workParList.FirstOrDefault(Function(tn) tn.Source.Descendants(Of P.ShapeTarget).FirstOrDefault(
                                                          Function(st) st IsNot Nothing AndAlso st.ShapeId.Value.Equals(workShape.AnimationId)) IsNot Nothing)
        ' 条件に一致したパラグラフがなければ、未実施
        If workPar2 Is Nothing Then
            ' No step in the main sequence animates the contact shape; the earlier check could
            ' pass on a target outside the main sequence.
            Return False
        End If

        ' The model's step is chosen the same way, using the model shape's AnimationId.
        Dim answerPar2 As ParallelTimeNode = answerParList.FirstOrDefault(Function(tn) tn.Source.Descendants(Of P.ShapeTarget).FirstOrDefault(
                                                                 Function(st) st IsNot Nothing AndAlso st.ShapeId.Value.Equals(answerShape.AnimationId)) IsNot Nothing)

        ' 二つのパラグラフは同じである
        If Not Me.IsSameParallelTimeNode(workPar2, answerPar2) Then
            ' The selected steps must agree at all three nesting levels that
            ' IsSameParallelTimeNode checks.
            Return False
        End If
        ' 最後に達したら、成功とする
        Return True
    End Function
    ''' <summary>
    ''' 時系列データの中のパラグラフは一定パターンで、taskpane搜索
    ''' </summary>
    Private Function GetParallelTimeNodeList(timeNodeList As TimeNodeList) As IEnumerable(Of ParallelTimeNode)
        ' Each missing level returns Nothing: tnLst par, cTn, childTnLst, seq, cTn, childTnLst.
        Dim pPar = timeNodeList.ParallelTimeNode
        ' Each level of the expected path is required; any missing element ends the walk with
        ' Nothing, not an empty list.
        If pPar Is Nothing Then
            Return Nothing
        End If
        Dim pCTn = pPar.CommonTimeNode
        If pCTn Is Nothing Then
            Return Nothing
        End If
        Dim pChildTimeNodeList = pCTn.ChildTimeNodeList
        If pChildTimeNodeList Is Nothing Then
            Return Nothing
        End If
        ' The main sequence must be a seq element marked concurrent with nextAction seek, as the
        ' structure shown in VerifyInner has it.
        Dim pSeqTn = pChildTimeNodeList.SequenceTimeNode
        If pSeqTn Is Nothing Then
            Return Nothing
        ElseIf pSeqTn.Concurrent = False Then
            Return Nothing
        ElseIf pSeqTn.NextAction <> P.NextActionValues.Seek Then
            Return Nothing
        End If

        ' Only a child cTn with duration "indefinite" and nodeType mainSeq is accepted, so a seq
        ' of any other node type is rejected.
        Dim pChildCTn = pSeqTn.CommonTimeNode
        If pChildCTn Is Nothing Then
            Return Nothing
        ElseIf Not "indefinite".Equals(pChildCTn.Duration) Then 'システムが自動設定は"indefinite"のため、ここはハードコーディングとする
            Return Nothing
        ElseIf pChildCTn.NodeType <> P.TimeNodeValues.MainSequence Then
            Return Nothing
        End If
        Dim pChildChildTimeNodeList = pChildCTn.ChildTimeNodeList
        If pChildChildTimeNodeList Is Nothing Then
            Return Nothing
        End If

        ' Returns the steps in document order, and the per-index comparison in VerifyInner relies
        ' on that order.
        Return pChildChildTimeNodeList.ParallelTimeNodeList

    End Function
    ''' <summary>
    ''' ２つのパラグラフは同じである
    ''' </summary>
    Private Function IsSameParallelTimeNode(workPar As ParallelTimeNode, answerPar As ParallelTimeNode) As Boolean
        ' 時系列データ配列の第一要素の中から搜索
        ' 第一段階階層の<p:par>のCTn要素
        Dim workPCTn = workPar.CommonTimeNode
        ' The outer par of a step is its click group, and its fill setting is the first thing
        ' compared.
        If workPCTn Is Nothing Then
            Return False
        End If
        Dim answerPCTn = answerPar.CommonTimeNode
        ' 第一段階階層ののCTn要素にある開始方法が一致しなければ、NG
        If workPCTn.Fill <> answerPCTn.Fill Then
            ' Different fill values at the outer level count as a different step.
            Return False
        End If

        ' 検証一  成功

        ' 第一段階階層のCTn要素に子要素があること
        Dim workPChildTimeNodeList = workPCTn.ChildTimeNodeList
        If workPChildTimeNodeList Is Nothing Then
            Return False
        End If
        Dim answerPChildTimeNodeList = answerPCTn.ChildTimeNodeList
        ' 第一段階階層のCTn要素の中にある<p:par>は一つだけ
        Dim workPChildPar = workPChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault()
        ' Only the first child par is compared at this level, and a step with none fails.
        If workPChildPar Is Nothing Then
            Return False
        End If
        Dim answerPChildPar = answerPChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault()

        ' 第二段階階層のCTn要素
        Dim workPCChildTCn = workPChildPar.CommonTimeNode
        If workPCChildTCn Is Nothing Then
            ' The middle level groups effects that run together, and its fill value is compared
            ' the same way.
            Return False
        End If
        Dim answerPCChildTCn = answerPChildPar.CommonTimeNode
        ' 第二段階階層のCTn要素にある開始方法
        ' 画面でオプジェクトを選択する前に、対なる開始タブは勝手に変更できないため、検証だけ実施
        If workPCChildTCn.Fill <> answerPCChildTCn.Fill Then
            Return False
        End If

        ' 検証二　成功

        ' 第二段階階層のCTn要素に子要素があること
        Dim workPCChildTimeNodeList = workPCChildTCn.ChildTimeNodeList

        If workPCChildTimeNodeList Is Nothing Then
            Return False
        End If
        Dim answerPCChildTimeNodeList = answerPCChildTCn.ChildTimeNodeList
        ' 第二段階階層のCTn要素の中にある<p:par>は一つだけ
        Dim workPCChildChildPar = workPCChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault()
        If workPCChildChildPar Is Nothing Then
            ' The innermost par holds the effect itself, and it is also required.
            Return False
        End If
        Dim answerPCChildChildPar = answerPCChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault()

        ' オプジェクトに関連している第三段階階層のCTn要素
        Dim workPCCChildTn = workPCChildChildPar.CommonTimeNode
        If workPCCChildTn Is Nothing Then
            Return False
        End If
        Dim answerPCCChildTn = answerPCChildChildPar.CommonTimeNode

        ' 第三段階階層のCTn要素にある
        If workPCCChildTn.Fill <> answerPCCChildTn.Fill Then
            ' The effect level must match on fill, node type and the three preset values, and the
            ' first difference returns False.
            Return False
        End If
        ' nodeType is clickEffect, withEffect or afterEffect, which is the effect's Start option.
        If workPCCChildTn.NodeType <> answerPCCChildTn.NodeType Then
            ' A click-started effect in one file and an after-previous effect in the other fail
            ' here.
            Return False
        End If
        ' presetClass, presetID and presetSubtype together identify the effect and its option. All
        ' three must match exactly.
        If workPCCChildTn.PresetClass <> answerPCCChildTn.PresetClass Then
            Return False
        End If
        ' Same preset class but a different preset id means a different effect was chosen.
        If workPCCChildTn.PresetId <> answerPCCChildTn.PresetId Then
            Return False
        End If
        If workPCCChildTn.PresetSubtype <> answerPCCChildTn.PresetSubtype Then
            ' Same effect with a different option, for example another direction, differs only in
            ' presetSubtype.
            Return False
        End If

        ' 検証三　成功
        Return True
    End Function
End Class
