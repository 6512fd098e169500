' Checks that the slide titled by MeanTitleText has a main-sequence animation whose effects, in
' document order, target text that matches MeanInnerTextList entry by entry. VerifyInner walks the
' slide's timing tree down to the main sequence. createAnimationShapeList collects one shape
' target per effect, and GetAnimParagraphText turns each target back into text through its
' paragraph range. A missing node, a wrong effect count or a text mismatch makes the check fail.
Imports DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

' ''' <summary>
' ''' 「上質な設備を備えた客室」テキストに
' ''' 「開始」「順次」「テキスト単位」で「スライドイン」を設定する
' ''' アニメーションを作成してください。
' ''' </summary>
Public Class Verifier1_6_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "上質な設備を備えた客室"

    ''' <summary>
    ''' Expected text for each effect, in effect order; its count of six also fixes how many effects
    ''' the main sequence must hold.
    ''' </summary>
    Private Shared ReadOnly MeanInnerTextList As New List(Of String) From {
        "上質な設備を備えた客室",
        "ビジネス利用時も快適な高速インターネット回線",
        "カードキー完備で安心のセキュリティ",
        "上質な眠りをお届けするダブルマットのベッド",
        "独立シャワーブースを完備したくつろぎのバス空間",
        "髪にやさしいマイナスイオンドライヤーを完備"}

    Protected Overrides Function VerifyInner() As Boolean

        '作成対象スライドを取得し取得できない場合Falseを返す。
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False

        '元ファイルの同一スライドを取得
        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'アニメーション-メインシーケンス-始め
        If workSlide.Timing Is Nothing Then Return False
        Dim mainParallelTimeNode = workSlide.Timing.TimeNodeList.ParallelTimeNode
        Dim mainCommonTimeNode = mainParallelTimeNode.CommonTimeNode
        ' The sequence node under the root must have its next action set to Seek, or the slide is
        ' rejected before any effect is inspected.
        If mainCommonTimeNode.ChildTimeNodeList.SequenceTimeNode.NextAction <> DocumentFormat.OpenXml.Presentation.NextActionValues.Seek Then
            Return False
        End If

        'アニメーション-対話-１つのアニメーション-順次
        Dim animationSequenceCommonTimeNode = mainCommonTimeNode.ChildTimeNodeList.SequenceTimeNode.CommonTimeNode
        If animationSequenceCommonTimeNode.NodeType <> DocumentFormat.OpenXml.Presentation.TimeNodeValues.MainSequence Then
            Return False
        End If

        '演出Index作成機能呼び出し
        Dim animationShapeList As LinkedList(Of Presentation.ShapeTarget)
        ' One entry per direct parallel child of the main sequence, so each effect counts once
        ' however many nodes it contains.
        animationShapeList = createAnimationShapeList(WorkDocument, animationSequenceCommonTimeNode)

        'アニメ数チェック
        If animationShapeList.Count <> MeanInnerTextList.Count Then
            Return False
        End If

        '演出とテキストリストチェック
        For i As Integer = 0 To animationShapeList.Count - 1 Step 1
            Dim animParagraphText = GetAnimParagraphText(animationShapeList.ElementAtOrDefault(i))
            ' Contains is used, not equality: effect i passes when its text includes entry i, so
            ' the effects must run in the same order as the list.
            If animParagraphText Is Nothing OrElse animParagraphText.Contains(MeanInnerTextList(i)) = False Then
                Return False
            End If
        Next

        Return True

    End Function


    ''' <summary>
    ''' アニメーションリスト作成機能
    ''' indexとテキスト範囲を取得する
    ''' </summary>
    Private Function createAnimationShapeList(ByVal document As PresentationDocument, ByVal mainSequenceCommonTimeNode As Presentation.CommonTimeNode) As LinkedList(Of Presentation.ShapeTarget)

        Dim targetShapeList As New LinkedList(Of Presentation.ShapeTarget)

        For Each animationElement As Presentation.ParallelTimeNode In mainSequenceCommonTimeNode.ChildTimeNodeList.ParallelTimeNodeList

            ' Wraps the first p:spTgt found anywhere beneath the effect, whose shape id and
            ' paragraph range are used later.
            targetShapeList.AddLast(
            New Presentation.ShapeTarget(document, animationElement.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget)().FirstOrDefault))

        Next

        Return targetShapeList

    End Function

    'アニメーション対象テスクトボックスの文字を取得する
    Private Function GetAnimParagraphText(ByVal target As Presentation.ShapeTarget) As String

        Dim targetShape As Presentation.Shape = Me.GetShapeByShapeTarget(target)
        If targetShape Is Nothing Then
            Return Nothing
        End If

        '段落参照範囲で取得してい以内場合
        If target.ParagraphIndexRange Is Nothing Then
            Return targetShape.Text
        End If

        Dim targetParagraphs As PowerPoint2016Wrapper.Drawing.Paragraphs = targetShape.TextBody.Paragraphs
        If targetParagraphs Is Nothing Then
            Return Nothing
        End If

        Dim paragraphIndexStart As Integer = target.ParagraphIndexRange.ParagraphIndexStart
        Dim paragraphIndexEnd As Integer = target.ParagraphIndexRange.ParagraphIndexEnd

        Dim textBuilder As New System.Text.StringBuilder

        ' The range is inclusive and the texts are joined with no separator; for start 2 and end 2
        ' only paragraph 2 is read.
        For i As Integer = paragraphIndexStart To paragraphIndexEnd Step 1
            textBuilder.Append(targetParagraphs(i).Text)
        Next

        Return textBuilder.ToString

    End Function

End Class
