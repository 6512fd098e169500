' Two verifiers each find a slide by a fixed title in both the work presentation and the answer
' presentation. Each returns True only when every check on that slide passes, and returns False at
' the first check that fails. Verifier4_4_3 compares picture counts and walks the slide's timing
' tree down to the main sequence, where it requires specific restart, node-type, fill and trigger
' values. It then checks the audio volume and the media fade of the first picture. Verifier4_4_4
' compares the size of one named shape, then compares each group shape by index for name, aspect
' lock and extents. WorkDocument, AnswerDocument and the VerifyInner override come from
' AbstractPresentationDocumentVerifier.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

''' <summary>
''' 4-4-3
''' </summary>
Public Class Verifier4_4_3
    Inherits AbstractPresentationDocumentVerifier

    Const MeanTitleText As String = "出勤前の朝の時間を有意義に"
    ''' <summary>
    ''' 子クラスによって実装される、実際の検証処理
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' A missing title in the work file fails at once; the answer slide is looked up by the
        ' same title.
        Dim foundWorkSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If foundWorkSlide Is Nothing Then
            Return False
        End If
        Dim foundAnswerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        '図の個数
        Dim pictureCount As Integer = foundWorkSlide.ShapeTree.Pictures.Count
        Dim answerPictureCount As Integer = foundAnswerSlide.ShapeTree.Pictures.Count
        ' Equal picture counts are required before the first picture of each slide is paired
        ' further down.
        If pictureCount <> answerPictureCount Then
            Return False
        End If

        'タイミングを取得する
        Dim timing As Presentation.Timing = foundWorkSlide.Timing

        ' Each level from timing through time node list, parallel node, common node and child list
        ' to the sequence node is checked in turn, so the long member chains read below do not hit
        ' a missing element.
        If timing Is Nothing Then
            Return False
        End If

        If timing.TimeNodeList Is Nothing Then
            Return False
        End If

        If timing.TimeNodeList.ParallelTimeNode Is Nothing Then
            Return False
        End If

        If timing.TimeNodeList.ParallelTimeNode.CommonTimeNode Is Nothing Then
            Return False
        End If

        If timing.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList Is Nothing Then
            Return False
        End If

        If timing.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList.SequenceTimeNode Is Nothing Then
            Return False
        End If

        'アニメーション - 開始のタイミング
        Dim commonTimeNode As Presentation.CommonTimeNode = timing.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList.SequenceTimeNode.CommonTimeNode

        If commonTimeNode Is Nothing Then
            Return False
        End If

        ' An empty Then branch means the value matched, and only the Else path returns False;
        ' restart, node type and fill must be WhenNotActive, InteractiveSequence and Hold.
        If commonTimeNode.Restart = DocumentFormat.OpenXml.Presentation.TimeNodeRestartValues.WhenNotActive Then

        Else
            Return False
        End If

        If commonTimeNode.NodeType = DocumentFormat.OpenXml.Presentation.TimeNodeValues.InteractiveSequence Then

        Else
            Return False
        End If

        If commonTimeNode.Fill = DocumentFormat.OpenXml.Presentation.TimeNodeFillValues.Hold Then

        Else
            Return False
        End If

        If timing.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList.SequenceTimeNode.NextConditionList Is Nothing Then
            Return False
        End If

        Dim nextCondition = timing.TimeNodeList.ParallelTimeNode.CommonTimeNode.ChildTimeNodeList.SequenceTimeNode.NextConditionList

        ' Only the last next-condition is inspected, and it must fire on double click; an empty
        ' list fails here.
        If nextCondition.LastOrDefault() Is Nothing Then
            Return False
        End If

        If nextCondition.LastOrDefault().Event = DocumentFormat.OpenXml.Presentation.TriggerEventValues.OnDoubleClick Then

        Else
            Return False
        End If

        '動画プロパティ
        Dim audio As DocumentFormat.OpenXml.Presentation.Audio = foundWorkSlide.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.Audio).FirstOrDefault
        '「中」は Volume が指定されていないこと
        If audio IsNot Nothing AndAlso audio.CommonMediaNode.Volume Is Nothing Then

        Else
            ' Reached when the slide has no audio element at all, or when its common media node
            ' carries a Volume value.
            Return False
        End If

        Dim pic1 As Presentation.Picture = foundWorkSlide.ShapeTree.Pictures.FirstOrDefault
        Dim pic1Ans As Presentation.Picture = foundAnswerSlide.ShapeTree.Pictures.FirstOrDefault

        ' The media extension comes from the first extension-list entry of each slide's first
        ' picture, so the fade checks compare the first picture in each shape tree.
        Dim workMedia = pic1.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties.ExtensionList.FirstOrDefault.Media
        Dim ansMedia = pic1Ans.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties.ExtensionList.FirstOrDefault.Media

        ' The fade-in duration must equal the answer's, while the fade-out must be absent in the
        ' work file whatever the answer holds.
        If String.Equals(workMedia.MediaFade.InDuration, ansMedia.MediaFade.InDuration) Then

        Else
            Return False
        End If

        If workMedia.MediaFade.Source.OutDuration Is Nothing Then

        Else
            Return False
        End If

        ' Reached only after the picture count, timing, audio and fade checks have all passed.
        Return True
    End Function

End Class
''' <summary>
''' 4-4-4 図形の縦横サイズを変更する
''' </summary>
Public Class Verifier4_4_4
    Inherits AbstractPresentationDocumentVerifier

    Const MeanTitleText As String = "「朝活」とは"
    ''' <summary>
    ''' 子クラスによって実装される、実際の検証処理
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim foundWorkSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If foundWorkSlide Is Nothing Then
            Return False
        End If
        Dim foundAnswerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        '図形の数が異なっていたら
        If foundWorkSlide.ShapeTree.Count <> foundAnswerSlide.ShapeTree.Count Then
            ' A difference in the total shape count fails before any single shape is compared.
            Return False
        End If

        ' The sun shape is fetched by the same name on both slides, and its Cx (width) and Cy
        ' (height) must match exactly.
        Dim shapeSun = foundWorkSlide.ShapeTree.GetShapeByName("太陽 7")

        Dim shapeSunAns = foundAnswerSlide.ShapeTree.GetShapeByName("太陽 7")

        '●幅と高さ
        If shapeSun.ShapeProperties.Transform2D.Extents.Cx.Equals(shapeSunAns.ShapeProperties.Transform2D.Extents.Cx) Then

        Else
            Return False
        End If

        If shapeSun.ShapeProperties.Transform2D.Extents.Cy.Equals(shapeSunAns.ShapeProperties.Transform2D.Extents.Cy) Then

        Else
            Return False
        End If

        Dim groupWorkList = foundWorkSlide.ShapeTree.GroupShapes
        Dim groupAnsList = foundAnswerSlide.ShapeTree.GroupShapes

        '個数が異なっていたら
        If groupWorkList.Count = groupAnsList.Count Then

        Else
            Return False
        End If

        ' Groups are paired by position, so both slides must list them in the same order.
        For i As Integer = 0 To groupWorkList.Count - 1

            '名前が異なっていたら
            If groupWorkList(i).Name.Equals(groupAnsList(i).Name) Then

            Else
                Return False
            End If

            Dim lockWork = groupWorkList(i).NonVisualGroupShapeProperties.Source.Descendants(Of DocumentFormat.OpenXml.Drawing.GroupShapeLocks).FirstOrDefault
            Dim lockAns = groupAnsList(i).NonVisualGroupShapeProperties.Source.Descendants(Of DocumentFormat.OpenXml.Drawing.GroupShapeLocks).FirstOrDefault

            '縦横比を固定する(T)が片方がNothingならば
            If lockWork Is Nothing Xor lockAns Is Nothing Then

                ' Fails when only one side of the pair has a GroupShapeLocks element; when both
                ' lack it, the lock comparison is skipped.
                Return False
            End If

            If lockWork IsNot Nothing AndAlso lockAns IsNot Nothing Then
                ' With locks on both sides, the NoChangeAspect values are compared through
                ' IsSameVal_OpenXmlSimpleType, with Nothing passed as the third argument.
                If IsSameVal_OpenXmlSimpleType(lockWork.NoChangeAspect, lockAns.NoChangeAspect, Nothing) = False Then

                    Return False
                End If
            End If

            '幅
            Dim groupWidth As Integer = CInt(groupWorkList(i).Source.GroupShapeProperties.TransformGroup.Extents.Cx.ToString())
            '高さ
            Dim groupHeight As Integer = CInt(groupWorkList(i).Source.GroupShapeProperties.TransformGroup.Extents.Cy.ToString())

            '幅
            Dim groupWidthAns As Integer = CInt(groupAnsList(i).Source.GroupShapeProperties.TransformGroup.Extents.Cx.ToString())
            '高さ
            Dim groupHeightAns As Integer = CInt(groupAnsList(i).Source.GroupShapeProperties.TransformGroup.Extents.Cy.ToString())

            ' Extents go through their string form to Integer. For example, widths 1524000 and
            ' 1524000 pass, while 1524000 and 1600000 fail. A value outside Integer range makes
            ' CInt throw.
            If groupWidth.Equals(groupWidthAns) Then

            Else
                Return False
            End If

            If groupHeight.Equals(groupHeightAns) Then

            Else
                Return False
            End If
        Next

        ' With zero groups on both slides the loop never runs, so the result is True once the sun
        ' size has matched.
        Return True
    End Function
End Class
