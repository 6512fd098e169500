' Checks a motion-path animation task. The slide whose title placeholder reads MeanTitleText is
' found in both documents, and the shape named MeanShapeName supplies an animation id. That id
' selects, in each slide's timing, the first AnimateMotion whose first ShapeTarget points at it.
' IsSameAnimMotion then compares the origin, path, edit mode and point types, the behaviour's
' duration and fill, and the ordered attribute name list, returning False on the first difference.
' Missing pieces on the work side fail the check before any comparison.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
''' <summary>
''' 1.5.3	オブジェクトのアニメーションを設定しよう
''' </summary>
Public Class Verifier1_5_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "☆ペットホテルも運営しています☆"

    Private Const MeanShapeName As String = "テキスト ボックス 5"

    Protected Overrides Function VerifyInner() As Boolean
        '開始と終了位置を取得したい
        Dim workAnimeId As String

        ' A slide qualifies when any of its shapes is a Title placeholder whose text equals
        ' MeanTitleText exactly, and the first such slide in document order is used.
        Dim workSlideFrom = WorkDocument.Slides.FirstOrDefault(Function(sl) sl.ShapeTree.FirstOrDefault(Function(sh) ((sh.PlaceHolderType = PlaceholderValues.Title) AndAlso (sh.Text.Equals(MeanTitleText)))) IsNot Nothing)

        Dim answerSlideFrom = AnswerDocument.Slides.FirstOrDefault(Function(sl) sl.ShapeTree.FirstOrDefault(Function(sh) ((sh.PlaceHolderType = PlaceholderValues.Title) AndAlso (sh.Text.Equals(MeanTitleText)))) IsNot Nothing)
        Dim answerAnimeId As String

        If workSlideFrom Is Nothing Then
            Return False
        End If
        Dim workShape = workSlideFrom.ShapeTree.FirstOrDefault(Function(sh) sh.Name.Equals(MeanShapeName))
        If workShape Is Nothing Then
            Return False
        End If
        ' The id is held as a string so it can be compared directly with the ShapeId attribute
        ' value of a ShapeTarget below.
        workAnimeId = workShape.AnimationId
        answerAnimeId = answerSlideFrom.ShapeTree.FirstOrDefault(Function(sh) sh.Name.Equals(MeanShapeName)).AnimationId

        If workSlideFrom.Timing Is Nothing Then
            Return False
        End If

        ' Timing.Source is searched through all descendants, so a motion nested at any depth of
        ' the time node tree can match. Only the first ShapeTarget inside each AnimateMotion is
        ' considered, and the first AnimateMotion whose target equals the id is used.
        Dim workAnimMotion As DocumentFormat.OpenXml.Presentation.AnimateMotion = workSlideFrom.Timing.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.AnimateMotion).FirstOrDefault(Function(am) am.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget).FirstOrDefault IsNot Nothing AndAlso am.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget).FirstOrDefault.ShapeId.Value.Equals(workAnimeId))

        If workAnimMotion Is Nothing Then
            Return False
        End If

        Dim answerAnimMotion = answerSlideFrom.Timing.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.AnimateMotion).FirstOrDefault(Function(am) am.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget).FirstOrDefault IsNot Nothing AndAlso am.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget).FirstOrDefault.ShapeId.Value.Equals(answerAnimeId))
        If Not IsSameAnimMotion(workAnimMotion, answerAnimMotion) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Each motion attribute is compared through IsSameVal_OpenXmlSimpleType, always passing
    ''' Nothing as its third argument, before the nested behaviour is examined.
    ''' </summary>
    Private Function IsSameAnimMotion(ByVal workAnimMotion As DocumentFormat.OpenXml.Presentation.AnimateMotion, ByVal answerAnimMotion As DocumentFormat.OpenXml.Presentation.AnimateMotion) As Boolean

        '原点チェック
        If Not IsSameVal_OpenXmlSimpleType(workAnimMotion.Origin, answerAnimMotion.Origin, Nothing) Then
            Return False
        End If

        'path
        If Not IsSameVal_OpenXmlSimpleType(workAnimMotion.Path, answerAnimMotion.Path, Nothing) Then
            Return False
        End If

        'PathEditMode
        If Not IsSameVal_OpenXmlSimpleType(workAnimMotion.PathEditMode, answerAnimMotion.PathEditMode, Nothing) Then
            Return False
        End If

        'PointTypes
        If Not IsSameVal_OpenXmlSimpleType(workAnimMotion.PointTypes, answerAnimMotion.PointTypes, Nothing) Then
            Return False
        End If

        Dim workCBehavior As DocumentFormat.OpenXml.Presentation.CommonBehavior = workAnimMotion.CommonBehavior
        Dim answerCBehavior As DocumentFormat.OpenXml.Presentation.CommonBehavior = answerAnimMotion.CommonBehavior
        If workCBehavior Is Nothing Then
            Return False
        End If

        Dim workCTNode = workCBehavior.CommonTimeNode
        If workCTNode Is Nothing Then
            Return False
        End If
        Dim answerCTNode = answerCBehavior.CommonTimeNode
        'Dura
        If Not IsSameVal_OpenXmlSimpleType(workCTNode.Duration, answerCTNode.Duration, Nothing) Then
            Return False
        End If
        'Fill
        If Not IsSameVal_OpenXmlSimpleType(workCTNode.Fill, answerCTNode.Fill, Nothing) Then
            Return False
        End If

        'AttributeNameList
        If workCBehavior.AttributeNameList Is Nothing Then
            Return False
        End If
        Dim workAttNameLst = workCBehavior.AttributeNameList.Elements(Of AttributeName)
        Dim answerAttNameLst = answerCBehavior.AttributeNameList.Elements(Of AttributeName)

        ' After the counts agree, attribute names are compared pairwise by index, so the same
        ' names in another order fail. For example, ppt_x then ppt_y against ppt_y then ppt_x
        ' returns False at the first pair.
        If workAttNameLst.Count <> answerAttNameLst.Count Then
            Return False
        End If

        'AttributeNameだけ格好悪く拾ってきたので軽く比較
        For i = 0 To workAttNameLst.Count - 1
            Dim from = workAttNameLst(i)
            Dim viaString = answerAttNameLst(i)
            If Not from.Text.Equals(viaString.Text) Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
