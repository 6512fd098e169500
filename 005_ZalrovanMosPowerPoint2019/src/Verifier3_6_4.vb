' Checks that the slide found by title in the work document has the same first click animation
' group as the same slide in the answer document. VerifyInner walks both timing trees down the
' same path (root par, sequence, first par) and compares the start conditions of that group
' pairwise through IsSameCondition. It then collects one shape target per child par of each group
' with createAnimationShapeList. For each position it compares the animated text from
' GetAnimParagraphText and the preset attributes of the effect's own time node through
' IsSameCommonTimeNode. Any mismatch or missing node returns False at once.
Imports System.Text
Imports OpenXmlPresentation = DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Condition = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Condition

Public Class Verifier3_6_4
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Both documents are searched for the slide carrying this exact title.
    ''' </summary>
    Private Const MeanTitleText As String = "モニター募集"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide = MyBase.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If

        Dim answerSlide = MyBase.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' A slide without timing has no animations, so the work cannot match the answer.
        If workSlide.Timing Is Nothing Then
            Return False
        End If

        'アニメーション効果追加で作成されているか
        Dim workMainSequenceCtn = workSlide.Timing.TimeNodeList.ParallelTimeNode.CommonTimeNode
        ' The sequence under the root par must use Seek as its next action, as the main sequence
        ' made by adding an animation effect does.
        If workMainSequenceCtn.ChildTimeNodeList.SequenceTimeNode.NextAction <> OpenXmlPresentation.NextActionValues.Seek Then
            Return False
        End If

        Dim workInteractiveSequenceCtn = workMainSequenceCtn.ChildTimeNodeList.SequenceTimeNode.CommonTimeNode
        If workInteractiveSequenceCtn.NodeType <> OpenXmlPresentation.TimeNodeValues.MainSequence Then
            Return False
        End If
        ' Only the first par, which is the first click group of the sequence, is verified; later
        ' groups are not looked at.
        Dim workTopParallelTimeNode = workInteractiveSequenceCtn.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault()

        If workTopParallelTimeNode Is Nothing Then
            Return False
        End If

        '開始条件確認
        Dim workStartConditionList = workTopParallelTimeNode.CommonTimeNode.StartConditionList
        If workStartConditionList Is Nothing Then
            Return False
        End If


        Dim tmpAnswerTimeNodeList = answerSlide.Timing.TimeNodeList.ParallelTimeNode
        Dim answerMainSequenceCtn = tmpAnswerTimeNodeList.CommonTimeNode
        Dim answerInteractiveSequenceCtn = answerMainSequenceCtn.ChildTimeNodeList.SequenceTimeNode.CommonTimeNode
        Dim answerTopParallelTimeNode = answerInteractiveSequenceCtn.ChildTimeNodeList.ParallelTimeNodeList.FirstOrDefault()

        If answerTopParallelTimeNode Is Nothing Then
            Return False
        End If

        '開始条件確認
        Dim answerStartConditionList = answerTopParallelTimeNode.CommonTimeNode.StartConditionList
        If answerStartConditionList Is Nothing Then
            Return False
        End If

        ' Conditions are compared by position, so the same conditions listed in another order
        ' fail.
        If workStartConditionList.Count <> answerStartConditionList.Count Then
            Return False
        End If

        For counter1 As Integer = 0 To workStartConditionList.Count - 1
            If Not IsSameCondition(workStartConditionList(counter1), answerStartConditionList(counter1)) Then
                Return False
            End If
        Next

        'アニメーションを行う図形を取得
        Dim workAnimationShapeList As LinkedList(Of ShapeTarget) = createAnimationShapeList(MyBase.WorkDocument,
                                                                                            workTopParallelTimeNode.CommonTimeNode)
        ' Each list holds one entry per child par of the group, in document order, so index i in
        ' both lists refers to the i-th effect of the group.
        Dim answerAnimationShapeList As LinkedList(Of ShapeTarget) = createAnimationShapeList(MyBase.AnswerDocument,
                                                                                              answerTopParallelTimeNode.CommonTimeNode)

        If workAnimationShapeList.Count <> answerAnimationShapeList.Count Then
            Return False
        End If

        For counter As Integer = 0 To workAnimationShapeList.Count - 1
            '対象スライドの段落のテキストの取得（回答が複数段落の場合は、res中に含まれるベリファイ対象の段落があればOK）
            Dim workText As String = GetAnimParagraphText(workAnimationShapeList(counter))
            Dim answerText As String = GetAnimParagraphText(answerAnimationShapeList(counter))

            ' The work text only has to contain the answer text, so a shape whose paragraphs hold
            ' extra text still passes; for example, work "AB" against answer "B" passes.
            If workText Is Nothing OrElse Not workText.Contains(answerText) Then
                Return False
            End If


            '共通の部分のみ確認する
            '※映像制作 3.6.3回答において注釈をいれ補足しているが,
            '　課題文にあるように回答しなくても加点する

            Dim workCtn = New CommonTimeNode(MyBase.WorkDocument, workAnimationShapeList(counter).Source.Ancestors(Of OpenXmlPresentation.ParallelTimeNode)().FirstOrDefault().CommonTimeNode)
            ' Ancestors yields the nearest enclosing par first, so this is the effect's own node,
            ' whose cTn holds the preset attributes.
            Dim answerCtn = New CommonTimeNode(MyBase.AnswerDocument, answerAnimationShapeList(counter).Source.Ancestors(Of OpenXmlPresentation.ParallelTimeNode)().FirstOrDefault().CommonTimeNode)

            If Not IsSameCommonTimeNode(workCtn, answerCtn) Then
                Return False
            End If
        Next

        Return True
    End Function

    Private Function IsSameCondition(workCondition As Condition, answerCondition As Condition) As Boolean
        Dim workDelay = workCondition.Delay
        Dim answerDelay = answerCondition.Delay

        ' Delay is compared with Equals, so both sides must carry the same value, including both
        ' being absent.
        If Not workDelay.Equals(answerDelay) Then
            Return False
        End If

        'TimeNodeは片方がおいてあって片方がおいていない場合、なしと解釈する
        If workCondition.TimeNode Is Nothing Xor answerCondition.TimeNode Is Nothing Then
            Return False
        End If

        ' Two missing node references count as equal without comparing Val; past this check both
        ' are present.
        If workCondition.TimeNode Is Nothing AndAlso answerCondition.TimeNode Is Nothing Then
            Return True
        End If

        ' Val is the id of the referenced time node, so both conditions must point at the same
        ' node id.
        If workCondition.TimeNode.Val <> answerCondition.TimeNode.Val Then
            Return False
        End If

        Return True
    End Function


    Private Function createAnimationShapeList(document As PresentationDocument,
                                              mainSequenceCommonTimeNode As CommonTimeNode) As LinkedList(Of ShapeTarget)
        Dim shapeTargetList As New LinkedList(Of ShapeTarget)
        ' Each direct child par is one effect of the click group, and the first ShapeTarget found
        ' anywhere beneath it names the shape that effect animates.
        For Each paraTimeNode In mainSequenceCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList

            shapeTargetList.AddLast(New ShapeTarget(document, paraTimeNode.Source.Descendants(Of OpenXmlPresentation.ShapeTarget)().FirstOrDefault()))
        Next
        Return shapeTargetList
    End Function


    Private Function GetAnimParagraphText(shapeTarget As ShapeTarget) As String
        Dim targetShape As Shape = MyBase.GetShapeByShapeTarget(shapeTarget)

        'Shapeの該当する段落が存在しなければnull
        If targetShape Is Nothing Then
            Return Nothing
        End If


        ' Without a paragraph range the effect animates the whole shape, so the shape's full text
        ' is returned.
        If shapeTarget.ParagraphIndexRange Is Nothing Then
            Return targetShape.Text
        End If


        Dim paragraphs = targetShape.TextBody.Paragraphs
        If paragraphs Is Nothing Then
            Return Nothing
        End If


        Dim targetStartIndex = shapeTarget.ParagraphIndexRange.ParagraphIndexStart
        Dim targetEndIndex = shapeTarget.ParagraphIndexRange.ParagraphIndexEnd

        Dim sb As New StringBuilder()
        ' The range is inclusive and the texts are joined without a separator, so start 1 and end
        ' 2 give paragraph 1's text followed by paragraph 2's. If start exceeds end the loop does
        ' not run and an empty string is returned.
        For targetIndex = targetStartIndex To targetEndIndex
            sb.Append(paragraphs(targetIndex).Text)
        Next

        Return sb.ToString()
    End Function

    Private Function IsSameCommonTimeNode(workCtn As CommonTimeNode, answerCtn As CommonTimeNode) As Boolean

        'なるべく属性値で<p:cTn>の差分を確認
        If workCtn.PresetId <> answerCtn.PresetId Then
            Return False
        End If


        If workCtn.PresetClass <> answerCtn.PresetClass Then
            Return False
        End If

        If workCtn.PresetSubtype <> answerCtn.PresetSubtype Then
            Return False
        End If

        If workCtn.NodeType <> answerCtn.NodeType Then
            Return False
        End If

        ' Only these four attributes are compared, so effects that differ only in duration, delay
        ' or other settings still match.
        Return True
    End Function
End Class
