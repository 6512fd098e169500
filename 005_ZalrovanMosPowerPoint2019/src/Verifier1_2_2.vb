' Grades the animation timing on the slide found by its title constant, checking it against the
' same slide in the answer document. Each lookup fails grading when the work side is missing but
' reads the answer side unchecked, so the answer document must contain the slide and every node
' fetched here. Time nodes with ids 1 through 5 must all exist on the work slide. Node 1 goes to
' IsSameCommonTimeNode1 for its attributes and its child sequence node. Node 5 goes to
' IsSameCommonTimeNode5 for its preset id.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports DocumentFormat.OpenXml.Drawing.Charts

Public Class Verifier1_2_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "活き活きパソコン倶楽部の特徴"

    Protected Overrides Function VerifyInner() As Boolean

        ' A work document without the titled slide fails at once, before any answer-side object is
        ' read.
        Dim WorkSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If WorkSlide Is Nothing Then Return False
        Dim AnswerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'Timingの取得
        Dim WorkTiming As Timing = WorkSlide.Timing
        ' A slide with no timing element has no animation, so the work fails here.
        If WorkTiming Is Nothing Then Return False
        Dim AnswerTiming As Timing = AnswerSlide.Timing

        'TimeNodeListの取得
        Dim WorkTimeNodeList As TimeNodeList = WorkTiming.TimeNodeList
        If WorkTimeNodeList Is Nothing Then Return False
        Dim AnswerTimeNodeList As TimeNodeList = AnswerTiming.TimeNodeList

        'CommonTimeNodeオブジェクトのid=1を取得
        Dim WorkCommonTimeNode1 As CommonTimeNode = WorkTimeNodeList.GetCommonTimeNodeById(1)
        ' Node ids are looked up in the time node list, and a missing id on the work side ends
        ' grading with False.
        If WorkCommonTimeNode1 Is Nothing Then Return False
        Dim AnswerCommonTimeNode1 As CommonTimeNode = AnswerTimeNodeList.GetCommonTimeNodeById(1)

        'id=1のCommonTimeNode要素を比較する
        If Not IsSameCommonTimeNode1(WorkCommonTimeNode1, AnswerCommonTimeNode1) Then Return False

        'CommonTimeNodeオブジェクトのid=2を取得
        Dim WorkCommonTimeNode2 As CommonTimeNode = WorkTimeNodeList.GetCommonTimeNodeById(2)
        ' Nodes 2 to 4 only have to exist on the work slide. Their contents and the fetched answer
        ' nodes are not compared.
        If WorkCommonTimeNode2 Is Nothing Then Return False
        Dim AnswerCommonTimeNode2 As CommonTimeNode = AnswerTimeNodeList.GetCommonTimeNodeById(2)

        'CommonTimeNodeオブジェクトのid=3を取得
        Dim WorkCommonTimeNode3 As CommonTimeNode = WorkTimeNodeList.GetCommonTimeNodeById(3)
        If WorkCommonTimeNode3 Is Nothing Then Return False
        Dim AnswerCommonTimeNode3 As CommonTimeNode = AnswerTimeNodeList.GetCommonTimeNodeById(3)

        'CommonTimeNodeオブジェクトのid=4を取得
        Dim WorkCommonTimeNode4 As CommonTimeNode = WorkTimeNodeList.GetCommonTimeNodeById(4)
        If WorkCommonTimeNode4 Is Nothing Then Return False
        Dim AnswerCommonTimeNode4 As CommonTimeNode = AnswerTimeNodeList.GetCommonTimeNodeById(4)

        'CommonTimeNodeオブジェクトのid=5を取得
        Dim WorkCommonTimeNode5 As CommonTimeNode = WorkTimeNodeList.GetCommonTimeNodeById(5)
        If WorkCommonTimeNode5 Is Nothing Then Return False
        Dim AnswerCommonTimeNode5 As CommonTimeNode = AnswerTimeNodeList.GetCommonTimeNodeById(5)

        'id=5のCommonTimeNode要素を比較する
        If Not IsSameCommonTimeNode5(WorkCommonTimeNode5, AnswerCommonTimeNode5) Then Return False

        ' Reaching this line means nodes 1 to 5 exist and nodes 1 and 5 matched the answer.
        Return True

    End Function

    ''' <summary>
    ''' Compares the root time node in three steps: optional Duration, then NodeType and Restart,
    ''' then the Concurrent flag and NextAction of the first sequence node under its children. It
    ''' returns False at the first difference.
    ''' </summary>
    Private Function IsSameCommonTimeNode1(ByVal workCommonTimeNode As CommonTimeNode,
                               ByVal answerCommonTimeNode As CommonTimeNode) As Boolean

        '「Duration」属性の有無が異なる場合は処理終了
        If (workCommonTimeNode.Duration Is Nothing Xor
            answerCommonTimeNode.Duration Is Nothing) Then Return False

        ' The Xor above has already rejected the case where only one side has a Duration, so here
        ' both sides have one and their values must be equal. For example, a work value with an
        ' empty answer value fails on the Xor check.
        If workCommonTimeNode.Duration IsNot Nothing Then
            ' 「Duration」属性が異なる場合は処理終了
            If Not workCommonTimeNode.Duration.Equals(answerCommonTimeNode.Duration) Then Return False
        End If

        ' 「NodeType」属性が異なる場合は処理終了
        If Not workCommonTimeNode.NodeType = answerCommonTimeNode.NodeType Then Return False

        '「Restart」属性の有無が異なる場合は処理終了
        If Not workCommonTimeNode.Restart = answerCommonTimeNode.Restart Then Return False

        'ChildTimeNodeListオブジェクトの取得
        Dim WorkChildTimeNodeList As ChildTimeNodeList = workCommonTimeNode.ChildTimeNodeList
        ' The work node must have children. Without them there is no sequence node to compare.
        If WorkChildTimeNodeList Is Nothing Then Return False
        Dim AnswerChildTimeNodeList As ChildTimeNodeList = answerCommonTimeNode.ChildTimeNodeList

        '組み立て中のChildTimeNodeListに、SequenceTimeNodeオブジェクトを取得
        Dim WorkSequenceTimeNode As SequenceTimeNode = WorkChildTimeNodeList.SequenceTimeNode
        ' After this, the Concurrent flags must agree (Xor is True only when exactly one side is
        ' set), and then NextAction must be equal.
        If WorkSequenceTimeNode Is Nothing Then Return False
        Dim AnswerSequenceTimeNode As SequenceTimeNode = AnswerChildTimeNodeList.SequenceTimeNode

        'SequenceTimeNode要素が異なる場合は処理終了
        If WorkSequenceTimeNode.Concurrent Xor AnswerSequenceTimeNode.Concurrent Then Return False
        If Not WorkSequenceTimeNode.NextAction = AnswerSequenceTimeNode.NextAction Then Return False

        ' Every attribute compared for node 1 matched.
        Return True

    End Function

    ''' <summary>
    ''' For node 5, only PresetId is compared, so other differences in that node do not affect the
    ''' result.
    ''' </summary>
    Private Function IsSameCommonTimeNode5(ByVal workCommonTimeNode As CommonTimeNode,
                               ByVal answerCommonTimeNode As CommonTimeNode) As Boolean

        ' 「PresetId」属性が異なる場合は処理終了
        If Not workCommonTimeNode.PresetId = answerCommonTimeNode.PresetId Then Return False

        Return True

    End Function

End Class
