' Checks that the learner's slide titled MeanSlideTitle carries the same grouped content as the
' answer slide with that title. VerifyInner takes the first GroupShape on each slide. It compares
' the group's Shape children and then its Picture children, pairing them by position. IsSameShape
' and IsSamePicture compare the name, the Transform2D and the preset geometry, and IsSameShape
' also compares the inner text. Both share IsSameTransform2D for offset and size. The first
' mismatch or missing work-side element returns False.
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

''' <summary>
''' 5.6.1 PowerPoint 2016 のコンテンツを Smart Art に置き換える
''' </summary>
Public Class Verifier5_6_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Title text used to find the slide in both the work and the answer document.
    ''' </summary>
    Private Const MeanSlideTitle As String = "分析結果の活用"

    ''' <summary>
    ''' Returns True only when the counts match and every positional pair of shapes and pictures
    ''' passes its comparison, with shapes checked before pictures.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As PowerPoint2016Wrapper.Presentation.Slide
        workSlide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If workSlide Is Nothing Then Return False
        Dim answerSlide As PowerPoint2016Wrapper.Presentation.Slide
        answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ' グループ
        Dim workGrp As GroupShape = workSlide.ShapeTree.Source.Elements(Of GroupShape)().FirstOrDefault()
        ' Only the first group shape is compared, so any further groups on the slide are ignored.
        If workGrp Is Nothing Then Return False
        Dim answerGrp As GroupShape = answerSlide.ShapeTree.Source.Elements(Of GroupShape)().FirstOrDefault()

        ' Shape
        Dim workShapes = workGrp.Elements(Of Shape)()
        Dim answerShaps = answerGrp.Elements(Of Shape)()
        ' The counts are compared first so that the index loop below never reads past the end of
        ' the answer list.
        If workShapes.Count <> answerShaps.Count Then
            Return False
        End If
        Dim workShape As Shape, answerShape As Shape
        ' Pairs are matched by document order: if the work group holds shapes A, B and the answer
        ' group holds B, A, the first pair is A against B and the check fails, even though the
        ' same shapes are present.
        For idx As Integer = 0 To workShapes.Count - 1
            workShape = workShapes(idx)
            answerShape = answerShaps(idx)
            If Not IsSameShape(workShape, answerShape) Then
                Return False
            End If
        Next

        ' Picture
        Dim workPictures = workGrp.Elements(Of Picture)()
        ' Pictures follow the same rule as shapes: the counts must be equal, then the pictures are
        ' compared pairwise by index.
        Dim answerPictures = answerGrp.Elements(Of Picture)()
        If workPictures.Count <> answerPictures.Count Then
            Return False
        End If
        Dim workPicture As Picture, answerPicture As Picture
        For idx As Integer = 0 To workPictures.Count - 1
            workPicture = workPictures(idx)
            answerPicture = answerPictures(idx)
            If Not IsSamePicture(workPicture, answerPicture) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Compares one work shape with the answer shape at the same index. A missing non-visual
    ''' properties, drawing properties, shape properties or Transform2D on the work side returns
    ''' False. The inner text must match exactly, character for character.
    ''' </summary>
    Private Function IsSameShape(workShape As Shape, answerShape As Shape) As Boolean

        ' Shape名称
        If workShape.NonVisualShapeProperties Is Nothing Then Return False
        If workShape.NonVisualShapeProperties.NonVisualDrawingProperties Is Nothing Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workShape.NonVisualShapeProperties.NonVisualDrawingProperties.Name,
            answerShape.NonVisualShapeProperties.NonVisualDrawingProperties.Name, Nothing) Then Return False

        ' Shape内のテキスト
        If Not workShape.InnerText.Equals(answerShape.InnerText) Then Return False

        ' シェイププロパティ
        Dim workShapeProperties = workShape.ShapeProperties
        If workShapeProperties Is Nothing Then Return False
        Dim answerShapeProperties = answerShape.ShapeProperties

        '2. 変換の設定
        Dim workXfrm = workShapeProperties.Transform2D
        If workXfrm Is Nothing Then Return False
        Dim answerXfrm = answerShapeProperties.Transform2D
        If Not IsSameTransform2D(workXfrm, answerXfrm) Then Return False

        '3. 図形内の形状
        Dim workPresetGeometory = workShapeProperties.Elements(Of DocumentFormat.OpenXml.Drawing.PresetGeometry)().FirstOrDefault()
        Dim answerPresetGeometory = answerShapeProperties.Elements(Of DocumentFormat.OpenXml.Drawing.PresetGeometry)().FirstOrDefault()
        ' Geometry must be present on both sides or absent on both: both missing passes, one
        ' missing fails, and both present goes on to compare the preset value.
        If (workPresetGeometory Is Nothing) Xor (answerPresetGeometory Is Nothing) Then Return False
        If workPresetGeometory IsNot Nothing AndAlso answerPresetGeometory IsNot Nothing Then
            If Not IsSameVal_OpenXmlSimpleType(workPresetGeometory.Preset, answerPresetGeometory.Preset, Nothing) Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Pictureが一致しているか判定する
    ''' </summary>
    ''' <param name="workPicture"></param>
    ''' <param name="answerPicture"></param>
    ''' <returns></returns>
    Private Function IsSamePicture(workPicture As Picture, answerPicture As Picture) As Boolean

        ' Picture名称
        If workPicture.NonVisualPictureProperties Is Nothing Then Return False
        If workPicture.NonVisualPictureProperties.NonVisualDrawingProperties Is Nothing Then Return False
        ' Unlike IsSameShape, no text is compared here, because only the name, the transform and
        ' the geometry identify a picture.
        If Not IsSameVal_OpenXmlSimpleType(workPicture.NonVisualPictureProperties.NonVisualDrawingProperties.Name,
            answerPicture.NonVisualPictureProperties.NonVisualDrawingProperties.Name, Nothing) Then Return False
        ' Pictureプロパティ
        Dim workPictureProperties = workPicture.ShapeProperties
        If workPictureProperties Is Nothing Then Return False
        Dim answerPictureProperties = answerPicture.ShapeProperties

        '2. 変換の設定
        Dim workXfrm = workPictureProperties.Transform2D
        If workXfrm Is Nothing Then Return False
        Dim answerXfrm = answerPictureProperties.Transform2D
        If Not IsSameTransform2D(workXfrm, answerXfrm) Then Return False

        '3. 図形内の形状
        Dim workPresetGeometory = workPictureProperties.Elements(Of DocumentFormat.OpenXml.Drawing.PresetGeometry)().FirstOrDefault()
        Dim answerPresetGeometory = answerPictureProperties.Elements(Of DocumentFormat.OpenXml.Drawing.PresetGeometry)().FirstOrDefault()
        If (workPresetGeometory Is Nothing) Xor (answerPresetGeometory Is Nothing) Then Return False
        If workPresetGeometory IsNot Nothing AndAlso answerPresetGeometory IsNot Nothing Then
            If Not IsSameVal_OpenXmlSimpleType(workPresetGeometory.Preset, answerPresetGeometory.Preset, Nothing) Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Compares position and size value by value. For example, offsets of X=914400 on both sides
    ''' pass, but extents Cx=1828800 against Cx=1828801 return False. Offset and Extents each follow
    ''' the both-present-or-both-absent rule.
    ''' </summary>
    Private Function IsSameTransform2D(workXfrm As DocumentFormat.OpenXml.Drawing.Transform2D, answerXfrm As DocumentFormat.OpenXml.Drawing.Transform2D) As Boolean

        ' 位置(X,Y)
        If (workXfrm.Offset Is Nothing) Xor (answerXfrm.Offset Is Nothing) Then Return False
        ' X is compared before Y; either difference ends the check.
        If workXfrm.Offset IsNot Nothing AndAlso answerXfrm.Offset IsNot Nothing Then
            If Not IsSameVal_OpenXmlSimpleType(workXfrm.Offset.X, answerXfrm.Offset.X, Nothing) Then Return False
            If Not IsSameVal_OpenXmlSimpleType(workXfrm.Offset.Y, answerXfrm.Offset.Y, Nothing) Then Return False
        End If
        '大きさ(W,H)
        If (workXfrm.Extents Is Nothing) Xor (answerXfrm.Extents Is Nothing) Then Return False
        If workXfrm.Extents IsNot Nothing AndAlso answerXfrm.Extents IsNot Nothing Then
            If Not IsSameVal_OpenXmlSimpleType(workXfrm.Extents.Cx, answerXfrm.Extents.Cx, Nothing) Then Return False
            If Not IsSameVal_OpenXmlSimpleType(workXfrm.Extents.Cy, answerXfrm.Extents.Cy, Nothing) Then Return False
        End If
        Return True
    End Function
End Class
