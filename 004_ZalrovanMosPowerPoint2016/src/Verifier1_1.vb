' Each class here overrides VerifyInner to check that one specific edit was made to the working
' presentation (WorkDocument), returning True only when every condition holds. Each check is a
' chain of early False returns, so the first missing element or mismatched value decides the
' result. Some verifiers read through the wrapper types, while others use Source or
' SlideMasterPart to reach the raw Open XML elements. Verifier1_1_4 and Verifier1_1_6 compare the
' work against AnswerDocument; the other verifiers compare it against their own constants.
Imports System.Drawing
Imports System.Text
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.PowerPoint
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Ppt = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports OxmlSlide = DocumentFormat.OpenXml.Presentation.Slide
Imports OxmlSlideMaster = DocumentFormat.OpenXml.Presentation.SlideMaster
Imports OxmlSlideLayout = DocumentFormat.OpenXml.Presentation.SlideLayout
Imports OxmlSlideLayoutPart = DocumentFormat.OpenXml.Packaging.SlideLayoutPart
Imports Drawing = DocumentFormat.OpenXml.Drawing
Imports Presentation = DocumentFormat.OpenXml.Presentation


''' <summary>
''' Checks that, on the slide found by its title, the phrase in MeanText is a click hyperlink to
''' MeanUrl and that no other run in the same paragraph carries a click hyperlink.
''' </summary>
Public Class Verifier1_1_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const SlideTitle As String = "おもな交通アクセス"
    Private Const MeanText As String = "バスの旅"
    Private Const MeanUrl As String = "http://www.tour-line.example/"

    Protected Overrides Function VerifyInner() As Boolean

        Dim slide As Ppt.Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(SlideTitle)
        If slide Is Nothing Then Return False
        ' Only the first shape whose text contains the phrase is examined; any later shape with
        ' the same phrase is ignored.
        Dim meanShape As Ppt.Presentation.Shape = slide.ShapeTree.FirstOrDefault(Function(s) s.Text.Contains(MeanText))
        If meanShape Is Nothing Then Return False
        If meanShape.TextBody Is Nothing Then Return False
        ' The phrase must sit in a single paragraph, so a shape that splits it across two
        ' paragraphs fails here even if every run is linked.
        If Not meanShape.TextBody.Paragraphs.Count = 1 Then Return False
        Dim paragraph As Ppt.Drawing.Paragraph = meanShape.TextBody.Paragraphs.FirstOrDefault()

        Dim workText As New StringBuilder()
        For Each run As Ppt.Drawing.Run In paragraph.Runs
            Dim rProp As Ppt.Drawing.RunProperties = run.RunProperties
            ' A run carrying a click hyperlink must link to the exact URL; its text is added
            ' to the rebuilt phrase.
            If rProp IsNot Nothing AndAlso rProp.HyperlinkOnClick IsNot Nothing Then
                If rProp Is Nothing Then Return False
                If rProp.HyperlinkOnClick Is Nothing Then Return False
                If rProp.HyperlinkOnClick.Hyperlink Is Nothing Then Return False
                If Not MeanUrl.Equals(rProp.HyperlinkOnClick.Hyperlink.OriginalString) Then Return False
                workText.Append(run.Text.InnetText)
            Else
                ' A run without run properties cannot hold a click hyperlink, so it is skipped and
                ' its text is not collected.
                If rProp Is Nothing Then Continue For
                ' A run in this branch has no click hyperlink, so this test cannot fail here.
                If rProp.HyperlinkOnClick IsNot Nothing Then Return False
            End If
        Next
        ' Only linked text is collected, so this holds only when the linked runs together spell
        ' exactly MeanText. A link split across two runs still matches, but a link covering only
        ' part of the phrase, or extra linked words, gives a different string and fails.
        Return MeanText.Equals(workText.ToString())

    End Function

End Class



''' <summary>
''' Checks that the only slide master has a layout named MeanTitleText placed directly after the
''' BeforeTitleText layout. That layout must hold an untyped placeholder and a picture placeholder
''' to its right, and both must lie inside a fixed band of the slide.
''' </summary>
Public Class Verifier1_1_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "オリジナル"
    Private Const BeforeTitleText As String = "タイトル スライド"

    ''' <summary>
    ''' These four values form the allowed rectangle in EMU. It runs from x = 1 to 1 + 12191999 =
    ''' 12192000 and from y = 2084833 to 2084833 + 4385871 = 6470704.
    ''' </summary>
    Private Const permissionOffsetX As Integer = 1
    Private Const permissionOffsetY As Integer = 2084833
    Private Const permissionExtentsCx As Integer = 12191999
    Private Const permissionExtentsCy As Integer = 4385871

    Protected Overrides Function VerifyInner() As Boolean

        ' 存在するスライドマスターは1つ
        Dim slideMasters As IEnumerable(Of Ppt.Presentation.SlideMaster) = WorkDocument.SlideMasters
        ' A second master fails the check even if the new layout is correct in the first one.
        If Not slideMasters.Count() = 1 Then Return False
        ' 唯一のスライドマスター
        Dim slideMaster = slideMasters.FirstOrDefault()
        Dim slideLayoutParts As IEnumerable(Of OxmlSlideLayoutPart) = slideMaster.Source.SlideMasterPart.SlideLayoutParts
        ' "オリジナル"スライドレイアウト
        Dim slideLayoutMeanPart As OxmlSlideLayoutPart = _
            slideLayoutParts.FirstOrDefault(Function(sp) sp.SlideLayout.CommonSlideData.Name.Value.Equals(MeanTitleText))
        ' Layout names are matched exactly, so a name with different spacing or extra characters
        ' is not found.
        If slideLayoutMeanPart Is Nothing Then Return False
        Dim slideLayoutMean As OxmlSlideLayout = slideLayoutMeanPart.SlideLayout
        ' "タイトル スライド"スライドレイアウト
        Dim slideLayoutBeforePart As OxmlSlideLayoutPart = _
            slideLayoutParts.FirstOrDefault(Function(sp) sp.SlideLayout.CommonSlideData.Name.Value.Equals(BeforeTitleText))
        If slideLayoutBeforePart Is Nothing Then Return False
        ' Order is judged by the number in each layout part's file name, so the new layout's
        ' number must be exactly one more than the title layout's. For example, 11 followed by 12
        ' passes, but 11 followed by 13 fails.
        Dim slideLayoutBefore As OxmlSlideLayout = slideLayoutBeforePart.SlideLayout

        ' "タイトル スライド"レイアウトは、"オリジナル"レイアウトの1つ前のレイアウト
        If Not GetSlideLayoutIndex(slideLayoutMean) = GetSlideLayoutIndex(slideLayoutBefore) + 1 Then Return False

        ' "オリジナル"スライドレイアウト（"タイトルスライド"の1つ後に挿入されたレイアウト）
        ' 「追加されたスライドレイアウトへの配置」

        ' Shapeタイプの配置：未設定（Type設定なし、Orientation設定なし）
        Dim shapeElementNone As Shape = slideLayoutMean.CommonSlideData.ShapeTree _
            .Elements(Of Shape).FirstOrDefault(Function(sh) sh.Descendants(Of PlaceholderShape).FirstOrDefault() IsNot Nothing AndAlso _
                                                            sh.Descendants(Of PlaceholderShape).FirstOrDefault().Type Is Nothing AndAlso _
                                                            sh.Descendants(Of PlaceholderShape).FirstOrDefault().Orientation Is Nothing)
        ' The untyped placeholder is the first shape whose placeholder element has neither a type
        ' nor an orientation attribute.
        If shapeElementNone Is Nothing Then Return False

        ' Shapeタイプの配置：図（Type="pic"）
        Dim shapeElementPic As Shape = slideLayoutMean.CommonSlideData.ShapeTree _
            .Elements(Of Shape).FirstOrDefault(Function(sh) sh.Descendants(Of PlaceholderShape).FirstOrDefault() IsNot Nothing AndAlso _
                                                           sh.Descendants(Of PlaceholderShape).FirstOrDefault().Type IsNot Nothing AndAlso _
                                                           sh.Descendants(Of PlaceholderShape).FirstOrDefault().Type.Value = PlaceholderValues.Picture)
        If shapeElementPic Is Nothing Then Return False

        ' "図（Type="pic"）"のオフセット + 長さの幅 が"図（Type指定なし等）"を超えないこと
        Dim xShapeNone As Long = shapeElementNone.Descendants(Of Drawing.Offset)().FirstOrDefault().X.Value + _
                                 shapeElementNone.Descendants(Of Drawing.Extents)().FirstOrDefault().Cx.Value
        ' The picture must start at or to the right of the untyped placeholder's right edge. For
        ' example, with X = 500000 and Cx = 5000000 the edge is 5500000, so a picture at X =
        ' 5499999 fails and one at X = 5500000 passes.
        Dim xShapePic As Long = shapeElementPic.Descendants(Of Drawing.Offset)().FirstOrDefault().X.Value
        If xShapePic < xShapeNone Then Return False

        ' 図の配置 （ "図（Type指定なし等）"と"図（Type="pic"）"の座標）が
        ' 許容範囲に収まること
        If Not IsInnerShape(shapeElementNone) Then Return False
        ' Both shapes are tested against the same rectangle, so either one overflowing the band
        ' fails the whole check.
        If Not IsInnerShape(shapeElementPic) Then Return False

        Return True

    End Function


    ''' <summary>
    ''' SlideLayoutを作成した順番
    ''' </summary>
    Private Function GetSlideLayoutIndex(slideLayout As OxmlSlideLayout) As Integer

        ' /ppt/slideLayouts/slideLayout1.xmlのような
        ' Uri.OriginalStringから取得する
        Dim uriString As String = slideLayout.SlideLayoutPart.Uri.OriginalString
        ' An empty part URI gives index 0.
        If String.IsNullOrEmpty(uriString) Then Return 0

        ' Removing the fixed prefix and suffix turns "/ppt/slideLayouts/slideLayout7.xml" into
        ' "7", then 7. Only URIs of exactly this form yield a number; any other leftover text
        ' makes the conversion throw.
        Return CType(uriString.Replace("/ppt/slideLayouts/slideLayout", "").Replace(".xml", ""), Integer)

    End Function

    ''' <summary>
    ''' 位置の確認
    ''' </summary>
    Private Function IsInnerShape(shape As Shape) As Boolean

        ' A shape without its own transform, which would use the position inherited from the
        ' master, counts as out of range.
        If shape.ShapeProperties Is Nothing Then Return False
        If shape.ShapeProperties.Transform2D Is Nothing Then Return False
        Dim offset As Drawing.Offset = shape.ShapeProperties.Transform2D.Offset
        If offset Is Nothing Then Return False
        Dim extents As Drawing.Extents = shape.ShapeProperties.Transform2D.Extents
        If extents Is Nothing Then Return False

        ' The EMU values are Int64 and CInt narrows them, throwing OverflowException for any value
        ' above Integer.MaxValue. Slide-sized values such as 12192000 fit.
        Dim shapeRect As New Rectangle(CInt(offset.X.Value), CInt(offset.Y.Value), CInt(extents.Cx.Value), CInt(extents.Cy.Value))
        Dim permissionRect As New Rectangle( _
            permissionOffsetX, permissionOffsetY, _
            permissionExtentsCx, permissionExtentsCy)
        ' Contains includes the edges, so a shape at Y = 2084833 with Cy = 4385871 fits exactly,
        ' while one starting at Y = 2084832 fails.
        If Not permissionRect.Contains(shapeRect) Then Return False

        Return True

    End Function


End Class



''' <summary>
''' Checks that the working file's sections match the answer file's sections in count, order, name
''' and the title of each section's first slide.
''' </summary>
Public Class Verifier1_1_4
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' PresentationにPresentationExtensionが設定されている
        If WorkDocument.Presentation.ExtensionList Is Nothing Then Return False
        Dim presentationExList = WorkDocument.Presentation.ExtensionList.Elements(Of PresentationExtension)()
        ' The working extension chosen is the first one that holds a section list, or otherwise
        ' the first extension, so the section list can be found even when it is not the first
        ' extension.
        If presentationExList.Count() = 0 Then Return False
        ' 存在するPresentationExtension
        Dim workPresExtension As PresentationExtension = If(presentationExList.FirstOrDefault(Function(ext) ext.Elements(Of Office2010.PowerPoint.SectionList)().Any()), presentationExList.FirstOrDefault())
        ' 期待するPresentationExtension
        Dim anserPresExtension As PresentationExtension = AnswerDocument.Presentation.ExtensionList.Elements(Of PresentationExtension)().FirstOrDefault()

        ' 存在したPresentationExtensionにSectionListは設定されているか
        Dim workSectionList As SectionList = workPresExtension.Elements(Of Office2010.PowerPoint.SectionList)().FirstOrDefault()
        ' 期待するPresentationExtensionにSectionListは設定されているか
        Dim answerSectionList As SectionList = anserPresExtension.Elements(Of Office2010.PowerPoint.SectionList)().FirstOrDefault()
        ' 存在したPresentationExtensionにSectionListが設定されている場合、
        ' 期待するPresentationExtensionにも設定されている場合は、
        ' SectionListの内容を比較する
        If workSectionList Is Nothing Xor answerSectionList Is Nothing Then
            ' A section list on only one side fails, while both lacking one counts as a match.
            Return False
        ElseIf workSectionList Is Nothing AndAlso answerSectionList Is Nothing Then
            Return True
        End If

        ' 存在するセクション
        Dim workSections As IEnumerable(Of Section) = workSectionList.Elements(Of Section)()
        ' 期待するセクション
        Dim answerSections As IEnumerable(Of Section) = answerSectionList.Elements(Of Section)()
        ' セクションの数は一致しているか := 既定位置は変更されていない
        If Not workSections.Count() = answerSections.Count() Then
            ' A different section count means a section was added or removed, so the per-position
            ' comparison below would be meaningless.
            Return False
        End If

        ' セクションが持つスライドのタイトルは一致しているか
        ' := 各セクションは所定の位置にあるか
        For index As Integer = 0 To workSections.Count() - 1
            ' 存在するセクション
            Dim workSection As Section = workSections(index)
            ' 期待するセクション
            Dim answerSection As Section = answerSections(index)

            ' セクション名が一致しているか
            If Not IsSameVal_OpenXmlSimpleType(answerSection.Name, workSection.Name, Nothing) Then Return False

            ' セクションに含まれているスライドが一致しているか
            ' ※セクションに含まれているスライドはすべて同じなので
            '   いずれかのみを判定する

            ' 存在するセクションに含まれるスライドID
            Dim workSectionSlides As IEnumerable(Of SectionSlideIdListEntry) = _
                workSection.SectionSlideIdList.Elements(Of SectionSlideIdListEntry)()
            ' 期待するセクションに含まれるスライドID
            Dim answerSectionSlides As IEnumerable(Of SectionSlideIdListEntry) = _
                answerSection.SectionSlideIdList.Elements(Of SectionSlideIdListEntry)()
            ' A section that is empty in both files is accepted and the loop moves on; a section
            ' that is empty in only one file fails.
            If Not workSectionSlides.Any() OrElse Not answerSectionSlides.Any() Then
                If workSectionSlides.Any() <> answerSectionSlides.Any() Then Return False
                Continue For
            End If

            ' それぞれ1つ目を取得する
            Dim workSectionSlide As SectionSlideIdListEntry = workSectionSlides(0)
            ' Only the first slide of each section is compared. For example, a work section
            ' holding slides titled X and Y matches an answer section holding X and Z.
            Dim answerSectionSlide As SectionSlideIdListEntry = answerSectionSlides(0)

            ' スライドIDからスライドを取得し、そのタイトルを比較する
            Dim workSlideTitle As String = WorkDocument.Slides.GetById(workSectionSlide.Id).SlideTitle
            ' Each id is looked up in its own document, so the slide ids may differ between the
            ' files as long as the titles agree.
            Dim answerSlideTitle As String = AnswerDocument.Slides.GetById(answerSectionSlide.Id).SlideTitle

            ' タイトルが異なっていれば不備、すなわち順番が異なれば不備
            If Not String.Equals(workSlideTitle, answerSlideTitle) Then Return False

        Next

        Return True

    End Function


End Class


''' <summary>
''' Checks that the first picture on the slide titled MeanTitleText has a click-triggered entrance
''' effect whose preset values match the constants and the fixed fill, subtype and class.
''' </summary>
Public Class Verifier1_1_5
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "京ことば"
    Private Const PresetId As Integer = 47

    Protected Overrides Function VerifyInner() As Boolean

        Dim slide As Ppt.Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If slide Is Nothing Then Return False

        ' 図アニメーション対象
        Dim pic As Picture = slide.Source.Descendants(Of Picture)().FirstOrDefault()
        ' Only the first picture on the slide is treated as the animation target.
        If pic Is Nothing Then Return False
        ' The id is taken as a string so it can be compared directly with the shape target's
        ' ShapeId below.
        Dim picId As String = pic.NonVisualPictureProperties.NonVisualDrawingProperties.Id.ToString()

        ' タイミングの確認
        Dim timing As Ppt.Presentation.Timing = slide.Timing
        If timing Is Nothing Then Return False
        ' TimeNodeListの確認
        Dim timeNodeList As Ppt.Presentation.TimeNodeList = timing.TimeNodeList
        If timeNodeList Is Nothing Then Return False
        ' ParallelTimeNodeの確認
        Dim parallelNode As Ppt.Presentation.ParallelTimeNode = timeNodeList.ParallelTimeNode
        If parallelNode Is Nothing Then Return False
        ' CommonTimeNodeの確認
        Dim commonNode As Ppt.Presentation.CommonTimeNode = parallelNode.CommonTimeNode
        If commonNode Is Nothing Then Return False
        ' ChildTimeNodeListの確認
        Dim childList As Ppt.Presentation.ChildTimeNodeList = commonNode.ChildTimeNodeList
        If childList Is Nothing Then Return False
        ' SequenceTimeNodeの確認
        Dim sequence As Ppt.Presentation.SequenceTimeNode = childList.SequenceTimeNode
        If sequence Is Nothing Then Return False
        If Not sequence.Concurrent Then Return False
        ' The main sequence must be concurrent, use Seek as its next action, run for an indefinite
        ' duration and be typed as the main sequence; any other structure fails before the effects
        ' are searched.
        If Not sequence.NextAction = NextActionValues.Seek Then Return False
        ' SequenceのCommonTimeNodeの確認
        Dim sequenceCommonNode As Ppt.Presentation.CommonTimeNode = sequence.CommonTimeNode
        If sequenceCommonNode Is Nothing Then Return False
        If Not "indefinite".Equals(sequenceCommonNode.Duration) Then Return False
        If Not sequenceCommonNode.NodeType = TimeNodeValues.MainSequence Then Return False
        ' SequenceのChildTimeNodeListの確認
        Dim sequenceChildTimeNodeList As Ppt.Presentation.ChildTimeNodeList = sequenceCommonNode.ChildTimeNodeList
        If sequenceChildTimeNodeList Is Nothing Then Return False
        ' Sequence直下のParallelTimeNodeの確認
        Dim childParallel As Ppt.Presentation.ParallelTimeNode = sequenceChildTimeNodeList.FirstOrDefault()
        ' Sequence直下のParallelTimeNodeのCommonTimeNodeの確認
        Dim childCommonNode As Ppt.Presentation.CommonTimeNode = childParallel.CommonTimeNode
        If childCommonNode Is Nothing Then Return False
        ' Sequence直下のParallelTimeNodeのChildTimeNodeListの確認
        Dim childChildList As Ppt.Presentation.ChildTimeNodeList = childCommonNode.ChildTimeNodeList
        If childChildList Is Nothing Then Return False
        ' At least one click group must exist under the first child of the main sequence, or there
        ' is nothing to search.
        If 0 >= childChildList.Count Then Return False

        Dim verified As Boolean = False

        For Each addParallel As Ppt.Presentation.ParallelTimeNode In childChildList

            Dim addParallelCommonNode As Ppt.Presentation.CommonTimeNode = addParallel.CommonTimeNode
            ' A structural gap in any click group aborts the whole check rather than skipping that
            ' group.
            If addParallelCommonNode Is Nothing Then Return False
            Dim addParallelChildList As Ppt.Presentation.ChildTimeNodeList = addParallelCommonNode.ChildTimeNodeList
            If addParallelChildList Is Nothing Then Return False

            Dim realParallel As Ppt.Presentation.ParallelTimeNode = addParallelChildList.FirstOrDefault()
            If realParallel Is Nothing Then Return False
            Dim realCommonNode As Ppt.Presentation.CommonTimeNode = realParallel.CommonTimeNode
            If realCommonNode Is Nothing Then Return False
            ' Sequence作成の元となる"同時Effectが設定されているParallelTimeNode"が
            ' CommonTimeNodeを利用せず直接設定されている場合
            If realCommonNode.ChildTimeNodeList Is Nothing Then Continue For
            If realCommonNode.ChildTimeNodeList.SetBehavior Is Nothing Then Continue For
            If realCommonNode.ChildTimeNodeList.SetBehavior.CommonBehavior Is Nothing Then Continue For
            If realCommonNode.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement Is Nothing Then Continue For
            ' Effects without a complete SetBehavior-to-shape-target chain are skipped rather than
            ' failed, so the search continues to the next group.
            If realCommonNode.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement.ShapeTarget Is Nothing Then Continue For
            ' SetBehaviorが設定された対象がこのスライド内にある図であれば
            If Not picId.Equals(realCommonNode.ChildTimeNodeList.SetBehavior.CommonBehavior.TargetElement.ShapeTarget.ShapeId) Then Continue For

            ' プリセットID
            If Not realCommonNode.PresetId = PresetId Then Return False
            'プリセットクラス
            If Not realCommonNode.PresetClass = Presentation.TimeNodePresetClassValues.Entrance Then Return False
            'プリセットサブタイプ
            If Not realCommonNode.PresetSubtype = 0 Then Return False
            ' 終了時の処理
            If Not realCommonNode.Fill = TimeNodeFillValues.Hold Then Return False
            ' 開始
            If Not realCommonNode.NodeType = TimeNodeValues.ClickEffect Then Return False
            ' The first effect that targets the picture decides the result, and later effects are
            ' not inspected.
            verified = True
            Exit For

        Next

        ' This stays False when no effect on the slide targets the picture.
        Return verified

    End Function

End Class



Public Class Verifier1_1_6
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' The titles are passed to IsSameSlideOrder, which is defined in the base class.
    ''' </summary>
    Private AddTitleList As New List(Of String) From {"清水寺", "金閣寺（鹿苑寺）", "渡月橋"}

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlides = WorkDocument.Slides
        Dim answerSlides = AnswerDocument.Slides
        ' The slide counts are compared first, so a missing or extra slide fails before the order
        ' check runs.
        If workSlides.Count <> answerSlides.Count Then
            Return False
        End If

        If Not IsSameSlideOrder(AddTitleList) Then Return False
        ' 位置が適切であれば不備なし
        Return True
    End Function
End Class
