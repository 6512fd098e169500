Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports P = DocumentFormat.OpenXml.Presentation

Public Class Verifier2_6_2
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' The slide is looked up by this exact title text.
    ''' </summary>
    Const MeanTitleText As String = "体験ツアーレポート（参加者様の声）"

    ''' <summary>
    ''' Passes when the first picture on the titled slide is an animation target. It also requires
    ''' the slide's timing tree to hold a concurrent main sequence whose nested nodes end in an
    ''' entrance click effect with preset 2 and subtype 8.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        ' スライドを取得する
        Dim slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If slide Is Nothing Then
            Return False
        End If

        ' 写真を取得する
        Dim picture = slide.ShapeTree.Pictures?.FirstOrDefault()
        ' Pictures may be Nothing, so the null-conditional call makes a slide without pictures
        ' give Nothing here, and the task fails.
        If picture Is Nothing Then
            Return False
        End If

        '写真がアニメーションの対象であるか。
        Dim timing = slide.Timing
        ' Next, every ShapeTarget element anywhere under the timing XML is searched. The picture
        ' counts as animated when one of them has a shape ID equal to the picture's AnimationId.
        If timing Is Nothing Then
            Return False
        ElseIf timing.Source.Descendants(Of P.ShapeTarget)().FirstOrDefault(Function(st) st.ShapeId.HasValue AndAlso st.ShapeId.Value.Equals(picture.AnimationId)) Is Nothing Then
            Return False
        End If

        'アニメーションが適切に設定されているか。
        Dim timeNodeList = timing.TimeNodeList
        ' From here one fixed path is followed: root parallel node, its common node, the sequence
        ' node, then three nested parallel nodes. At each nested level only the first child is
        ' taken, and a missing node on the way fails.
        If timeNodeList Is Nothing Then
            Return False
        End If
        Dim parallelTimeNode = timeNodeList.ParallelTimeNode
        If parallelTimeNode Is Nothing Then
            Return False
        End If
        Dim commonTimeNode = parallelTimeNode.CommonTimeNode
        If commonTimeNode Is Nothing Then
            Return False
        End If
        Dim childTimeNodeList = commonTimeNode.ChildTimeNodeList
        If childTimeNodeList Is Nothing Then
            Return False
        End If
        Dim sequenceTimeNode = childTimeNodeList.SequenceTimeNode
        If sequenceTimeNode Is Nothing Then
            Return False
        ElseIf sequenceTimeNode.Concurrent = False Then
            Return False

        ElseIf sequenceTimeNode.NextAction <> P.NextActionValues.Seek Then
            Return False

        End If
        Dim workCommonTimeNode = sequenceTimeNode.CommonTimeNode
        If workCommonTimeNode Is Nothing Then
            Return False
        ElseIf workCommonTimeNode.Duration <> "indefinite" Then
            Return False
        ElseIf workCommonTimeNode.NodeType <> P.TimeNodeValues.MainSequence Then
            Return False

        End If
        Dim workChildTimeNodeList = workCommonTimeNode.ChildTimeNodeList
        If workChildTimeNodeList Is Nothing Then
            Return False
        End If
        ' Each of the next three levels takes the first child and requires its fill to be hold.
        Dim workParallelTimeNode = workChildTimeNodeList.FirstOrDefault()
        Dim workCommonTimeNode2 = workParallelTimeNode.CommonTimeNode
        If workCommonTimeNode2 Is Nothing Then
            Return False
        ElseIf workCommonTimeNode2.Fill <> P.TimeNodeFillValues.Hold Then
            Return False
        End If
        Dim workChildTimeNodeList2 = workCommonTimeNode2.ChildTimeNodeList
        If workChildTimeNodeList2 Is Nothing Then
            Return False
        End If
        Dim workParallelTimeNode2 = workChildTimeNodeList2.FirstOrDefault()
        Dim workCommonTimeNode3 = workParallelTimeNode2.CommonTimeNode
        If workCommonTimeNode3 Is Nothing Then
            Return False
        ElseIf workCommonTimeNode3.Fill <> P.TimeNodeFillValues.Hold Then
            Return False
        End If
        Dim workChildTimeNodeList3 = workCommonTimeNode3.ChildTimeNodeList
        If workChildTimeNodeList3 Is Nothing Then
            Return False
        End If
        ' The third nested node is the effect node itself. Besides hold fill, its type, preset
        ' class, preset ID and subtype must all equal the values checked below.
        Dim workParallelTimeNode3 = workChildTimeNodeList3.FirstOrDefault()
        Dim workCommonTimeNode4 = workParallelTimeNode3.CommonTimeNode
        If workCommonTimeNode4 Is Nothing Then
            Return False
        ElseIf workCommonTimeNode4.Fill <> P.TimeNodeFillValues.Hold Then
            Return False
        ElseIf workCommonTimeNode4.NodeType <> P.TimeNodeValues.ClickEffect Then
            Return False
        ElseIf workCommonTimeNode4.PresetClass <> P.TimeNodePresetClassValues.Entrance Then
            Return False
        ElseIf workCommonTimeNode4.PresetId <> 2 Then
            Return False
        ElseIf workCommonTimeNode4.PresetSubtype <> 8 Then
            Return False
        End If

        ' Reached only when every node on the path matched.
        Return True
    End Function

End Class
