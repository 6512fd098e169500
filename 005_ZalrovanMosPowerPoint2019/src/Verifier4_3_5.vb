' Verifies a motion-path animation on a picture. In each presentation it finds the slide whose
' centered-title placeholder text equals the title constant. It takes the AnimationId of the group
' shape named by the picture constant and finds the AnimateMotion in the slide timing whose first
' ShapeTarget points to that id. IsSameAnimMotion then compares origin, path, path edit mode,
' point types, duration, fill and the attribute names, in that order. Any difference or missing
' work element returns False.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_3_5
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "ライフプラニング　キャンペーン"
    Private Const MeanPictureName As String = "グラフィックス 4"
    Protected Overrides Function VerifyInner() As Boolean
        Dim wAnimationId As String
        Dim aAnimationId As String
        ' A match needs a CenteredTitle placeholder whose text equals the constant exactly, so the
        ' same text in an ordinary title placeholder is not found.
        Dim wSlide As Slide = Me.WorkDocument.Slides.FirstOrDefault(Function(sl) sl.ShapeTree.FirstOrDefault(Function(sh) sh.PlaceHolderType = DocumentFormat.OpenXml.Presentation.PlaceholderValues.CenteredTitle AndAlso sh.Text.Equals(MeanTitleText)) IsNot Nothing)
        Dim aSlide As Slide = Me.AnswerDocument.Slides.FirstOrDefault(Function(sl) sl.ShapeTree.FirstOrDefault(Function(sh) sh.PlaceHolderType = DocumentFormat.OpenXml.Presentation.PlaceholderValues.CenteredTitle AndAlso sh.Text.Equals(MeanTitleText)) IsNot Nothing)
        If wSlide Is Nothing Then
            Return False
        End If
        ' The picture is looked up among group shapes by name, and its AnimationId is later
        ' compared with ShapeTarget.ShapeId as a string.
        wAnimationId = wSlide.ShapeTree.GroupShapes.FirstOrDefault(Function(sh) sh.Name.Equals(MeanPictureName)).AnimationId
        aAnimationId = aSlide.ShapeTree.GroupShapes.FirstOrDefault(Function(sh) sh.Name.Equals(MeanPictureName)).AnimationId

        If wSlide.Timing Is Nothing Then
            Return False
        End If

        ' Only the first ShapeTarget of each AnimateMotion is examined, so motions aimed at other
        ' shapes are skipped even when they appear earlier in the timing tree.
        Dim wAnimateMotion As DocumentFormat.OpenXml.Presentation.AnimateMotion = wSlide.Timing.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.AnimateMotion).FirstOrDefault(Function(am) am.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget).FirstOrDefault() IsNot Nothing AndAlso am.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget).FirstOrDefault.ShapeId.Value.Equals(wAnimationId))
        If wAnimateMotion Is Nothing Then
            Return False
        End If
        Dim aAnimateMotion As DocumentFormat.OpenXml.Presentation.AnimateMotion = aSlide.Timing.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.AnimateMotion).FirstOrDefault(Function(am) am.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget).FirstOrDefault() IsNot Nothing AndAlso am.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget).FirstOrDefault.ShapeId.Value.Equals(aAnimationId))
        If IsSameAnimMotion(wAnimateMotion, aAnimateMotion) = False Then
            'お題の要件の条件で設定されていない場合
            Return False
        End If

        Return True

    End Function
    Private Function IsSameAnimMotion(ByVal workAnimMotion As DocumentFormat.OpenXml.Presentation.AnimateMotion, ByVal answerAnimMotion As DocumentFormat.OpenXml.Presentation.AnimateMotion) As Boolean
        '開始タイプが一致しない場合
        If IsSameVal_OpenXmlSimpleType(Of EnumValue(Of DocumentFormat.OpenXml.Presentation.AnimateMotionBehaviorOriginValues))(workAnimMotion.Origin, answerAnimMotion.Origin, Nothing) = False Then
            Return False
            '移動経路（軌跡の図形）が一致しない場合
        ElseIf IsSameVal_OpenXmlSimpleType(Of StringValue)(workAnimMotion.Path, answerAnimMotion.Path, Nothing) = False Then
            Return False
            '頂点の種類が一致しない場合
        ElseIf IsSameVal_OpenXmlSimpleType(Of EnumValue(Of DocumentFormat.OpenXml.Presentation.AnimateMotionPathEditModeValues))(workAnimMotion.PathEditMode, answerAnimMotion.PathEditMode, Nothing) = False Then
            Return False
            '軌跡の図形で使用されているポイントタイプが一致しない場合
        ElseIf IsSameVal_OpenXmlSimpleType(Of StringValue)(workAnimMotion.PointTypes, answerAnimMotion.PointTypes, Nothing) = False Then
            Return False
        End If

        Dim wCommonBehavior As DocumentFormat.OpenXml.Presentation.CommonBehavior = workAnimMotion.CommonBehavior

        ' The work-side CommonBehavior and its CommonTimeNode must both exist, because duration,
        ' fill and attribute names are read from them.
        If wCommonBehavior Is Nothing Then
            Return False
        End If

        Dim aCommonBehavior As DocumentFormat.OpenXml.Presentation.CommonBehavior = answerAnimMotion.CommonBehavior

        Dim wCommonTimeNode = wCommonBehavior.CommonTimeNode

        If wCommonTimeNode Is Nothing Then
            Return False
        End If

        Dim aCommonTimeNode = aCommonBehavior.CommonTimeNode

        '継続時間が一致しない場合
        If IsSameVal_OpenXmlSimpleType(Of StringValue)(wCommonTimeNode.Duration, aCommonTimeNode.Duration, Nothing) = False Then
            Return False

            '再生終了時の状態が一致しない場合
        ElseIf IsSameVal_OpenXmlSimpleType(Of EnumValue(Of DocumentFormat.OpenXml.Presentation.TimeNodeFillValues))(wCommonTimeNode.Fill, aCommonTimeNode.Fill, Nothing) = False Then
            Return False

            '表示する属性が一致しない場合
        ElseIf wCommonBehavior.AttributeNameList Is Nothing Then
            Return False
        Else
            Dim wAttributeNameCollection = wCommonBehavior.AttributeNameList.Elements(Of DocumentFormat.OpenXml.Presentation.AttributeName)
            Dim aAttributeNameCollection = aCommonBehavior.AttributeNameList.Elements(Of DocumentFormat.OpenXml.Presentation.AttributeName)

            ' Equal counts let the loop index the answer list at each work position. Names must
            ' then match in order: work [ppt_x, ppt_y] against answer [ppt_y, ppt_x] fails at
            ' index 0.
            If wAttributeNameCollection.Count <> aAttributeNameCollection.Count Then
                Return False
            End If

            Dim wAttributeName As DocumentFormat.OpenXml.Presentation.AttributeName
            Dim aAttributeName As DocumentFormat.OpenXml.Presentation.AttributeName
            For i As Integer = 0 To wAttributeNameCollection.Count - 1
                wAttributeName = wAttributeNameCollection(i)
                aAttributeName = aAttributeNameCollection(i)
                If wAttributeName.Text.Equals(aAttributeName.Text) = False Then
                    Return False
                End If

            Next
        End If

        Return True
    End Function
End Class
