' Checks that the slide found by MeanTitleText in the work document holds exactly one group shape
' directly under its shape tree, and that this group's shapes and pictures match those in the
' answer slide's first group. VerifyInner finds both slides, counts the groups, then walks shapes
' and pictures pairwise by position. IsSameShape and IsSamePicture compare names, preset geometry
' and, through IsSameTransform2D, offsets and extents. The first mismatch returns False at once.
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing
Imports OpenXmlPowerPoint = DocumentFormat.OpenXml.Presentation


Public Class Verifier2_2_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Title text used to find the slide in both the work and the answer document.
    ''' </summary>
    Private Const MeanTitleText As String = "健康診断は社員の義務"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As Presentation.Slide =
            WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        ' The work slide is required, so a missing title fails the check instead of raising.
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Presentation.Slide =
            AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' スライドにグループ図形がワークシートシェイプに含まれているかどうかを確認
        ' 一致するもので最初のグループ図形を比較チェックする。
        If workSlide.ShapeTree.Source.Elements(Of OpenXmlPowerPoint.GroupShape)().Count <> 1 Then  ' グループ内にグループがあることを想定していない
            ' Zero groups fails here, and so do two or more. Elements looks only at direct
            ' children, so groups nested inside the one group are not counted.
            Return False
        End If

        ' Only the answer slide's first group is used as the reference, and its group count is not
        ' checked.
        Dim workGroupShape As OpenXmlPowerPoint.GroupShape =
            workSlide.ShapeTree.Source.Elements(Of OpenXmlPowerPoint.GroupShape)().FirstOrDefault()
        Dim answerGroupShape As OpenXmlPowerPoint.GroupShape =
            answerSlide.ShapeTree.Source.Elements(Of OpenXmlPowerPoint.GroupShape)().FirstOrDefault()

        ' 現段階では、作成したグループのレベル内に含まれる形状を比較チェックする。
        ' グループのネストは許可しない。
        ' 図形が配置された順序は許可する。

        Dim workShapes As IEnumerable(Of OpenXmlPowerPoint.Shape) =
            workGroupShape.Elements(Of OpenXmlPowerPoint.Shape)()
        Dim answerShapes As IEnumerable(Of OpenXmlPowerPoint.Shape) =
            answerGroupShape.Elements(Of OpenXmlPowerPoint.Shape)()
        ' Equal counts let the index loop below pair every work shape with an answer shape.
        If workShapes.Count <> answerShapes.Count Then
            Return False
        End If
        For i = 0 To workShapes.Count - 1
            ' Pairs are made by document order: the i-th work shape is compared with the i-th
            ' answer shape. If the work group lists [A, B] and the answer lists [B, A], A is
            ' compared with B first, and the check fails when their names differ.
            Dim workShape As OpenXmlPowerPoint.Shape = workShapes.ElementAtOrDefault(i)
            Dim answerShape As OpenXmlPowerPoint.Shape = answerShapes.ElementAtOrDefault(i)

            If IsSameShape(workShape, answerShape) = False Then
                Return False
            End If
        Next

        ' グループ内の画像を比較チェックする。
        Dim workPics As IEnumerable(Of OpenXmlPowerPoint.Picture) =
            workGroupShape.Elements(Of OpenXmlPowerPoint.Picture)()
        Dim answerPics As IEnumerable(Of OpenXmlPowerPoint.Picture) =
            answerGroupShape.Elements(Of OpenXmlPowerPoint.Picture)()
        ' Pictures are checked apart from shapes, with the same count-then-pair-by-index rule.
        If workPics.Count <> answerPics.Count Then
            Return False
        End If
        For i = 0 To workPics.Count - 1
            Dim workPic As OpenXmlPowerPoint.Picture = workPics.ElementAtOrDefault(i)
            Dim answerPic As OpenXmlPowerPoint.Picture = answerPics.ElementAtOrDefault(i)

            If IsSamePicture(workPic, answerPic) = False Then
                Return False
            End If
        Next

        ' Reached only when every shape pair and every picture pair matched. Groups with no shapes
        ' and no pictures on either side pass.
        Return True
    End Function

    ' 図形のプロパティを比較確認する。
    Private Function IsSameShape(
        workShape As OpenXmlPowerPoint.Shape,
        answerShape As OpenXmlPowerPoint.Shape) As Boolean

        ' 図形名が同じであることを確認する。
        If workShape.NonVisualShapeProperties Is Nothing OrElse
            workShape.NonVisualShapeProperties.NonVisualDrawingProperties Is Nothing Then
            ' A work shape without non-visual drawing properties has no name to compare, so it
            ' fails.
            Return False
        End If
        If IsSameVal_OpenXmlSimpleType(
            workShape.NonVisualShapeProperties.NonVisualDrawingProperties.Name,
            answerShape.NonVisualShapeProperties.NonVisualDrawingProperties.Name, Nothing) = False Then
            Return False
        End If

        ' 図形が同じテキストを持つことを確認する。
        If workShape.InnerText.Equals(answerShape.InnerText) = False Then
            ' InnerText joins the text of every descendant element, and String.Equals compares
            ' ordinally and case-sensitively, so any change in spacing or punctuation fails.
            Return False
        End If

        ' 図形の移動とサイズを確認する。
        Dim workProp As OpenXmlPowerPoint.ShapeProperties = workShape.ShapeProperties
        If workProp Is Nothing Then
            ' Position and size must exist on the work shape before they can be compared.
            Return False
        End If
        Dim answerProp As OpenXmlPowerPoint.ShapeProperties = answerShape.ShapeProperties

        Dim workXfrm As OpenXmlDrawing.Transform2D = workProp.Transform2D
        If workXfrm Is Nothing Then
            Return False
        End If
        Dim answerXfrm As OpenXmlDrawing.Transform2D = answerProp.Transform2D
        ' Only offset and extents are compared; rotation and flip attributes are not read.
        If IsSameTransform2D(workXfrm, answerXfrm) = False Then
            Return False
        End If

        ' 形状の変更を確認する。

        Dim workPrstGeom As OpenXmlDrawing.PresetGeometry _
            = workProp.Elements(Of OpenXmlDrawing.PresetGeometry)().FirstOrDefault()
        Dim answerPrstGeom As OpenXmlDrawing.PresetGeometry _
            = answerProp.Elements(Of OpenXmlDrawing.PresetGeometry)().FirstOrDefault()

        ' The Xor fails when exactly one side has a preset geometry. When neither side has one,
        ' this step passes.
        If (workPrstGeom Is Nothing) Xor (answerPrstGeom Is Nothing) Then
            Return False
        End If
        If workPrstGeom IsNot Nothing AndAlso
            answerPrstGeom IsNot Nothing Then

            ' With both presets present, the preset kind must match, so swapping to a different
            ' preset shape fails.
            If IsSameVal_OpenXmlSimpleType(
                workPrstGeom.Preset, answerPrstGeom.Preset, Nothing) = False Then
                Return False
            End If
        End If

        Return True
    End Function

    ' 画像のプロパティを比較確認する。
    Private Function IsSamePicture(
        workPicture As OpenXmlPowerPoint.Picture,
        answerPicture As OpenXmlPowerPoint.Picture) As Boolean

        ' 画像名が一致することを確認する。
        If workPicture.NonVisualPictureProperties Is Nothing OrElse
            workPicture.NonVisualPictureProperties.NonVisualDrawingProperties Is Nothing Then
            ' A work picture without non-visual drawing properties has no name to compare, so it
            ' fails.
            Return False
        End If
        If IsSameVal_OpenXmlSimpleType(
            workPicture.NonVisualPictureProperties.NonVisualDrawingProperties.Name,
            answerPicture.NonVisualPictureProperties.NonVisualDrawingProperties.Name, Nothing) = False Then
            Return False
        End If

        ' 画像の移動とサイズを確認する。
        Dim workProp As OpenXmlPowerPoint.ShapeProperties = workPicture.ShapeProperties
        If workProp Is Nothing Then
            Return False
        End If
        Dim answerProp As OpenXmlPowerPoint.ShapeProperties = answerPicture.ShapeProperties
        Dim workXfrm As OpenXmlDrawing.Transform2D = workProp.Transform2D
        If workXfrm Is Nothing Then
            Return False
        End If
        Dim answerXfrm As OpenXmlDrawing.Transform2D = answerProp.Transform2D
        ' Pictures go through the same name, transform and preset-geometry steps as shapes, but
        ' their text is not compared.
        If IsSameTransform2D(workXfrm, answerXfrm) = False Then
            Return False
        End If

        ' 図形の変更を確認する。

        Dim workPrstGeom As OpenXmlDrawing.PresetGeometry _
            = workProp.Elements(Of OpenXmlDrawing.PresetGeometry)().FirstOrDefault()
        Dim answerPrstGeom As OpenXmlDrawing.PresetGeometry _
            = answerProp.Elements(Of OpenXmlDrawing.PresetGeometry)().FirstOrDefault()

        If (workPrstGeom Is Nothing) Xor (answerPrstGeom Is Nothing) Then
            Return False
        End If
        If workPrstGeom IsNot Nothing AndAlso
            answerPrstGeom IsNot Nothing Then

            If IsSameVal_OpenXmlSimpleType(
                workPrstGeom.Preset, answerPrstGeom.Preset, Nothing) = False Then
                Return False
            End If
        End If

        Return True
    End Function

    ' 座標・サイズを比較確認する。
    Private Function IsSameTransform2D(
        workXfrm As OpenXmlDrawing.Transform2D,
        answerXfrm As OpenXmlDrawing.Transform2D) As Boolean

        ' 図形の座標が一致するかどうか。
        If (workXfrm.Offset Is Nothing) Xor
            (answerXfrm.Offset Is Nothing) Then
            ' Fails when only one side has an offset. When neither side has one, the position step
            ' is skipped.
            Return False
        End If
        If workXfrm.Offset IsNot Nothing AndAlso
            answerXfrm.Offset IsNot Nothing Then
            ' X and Y are each passed separately to the base comparison helper.
            If IsSameVal_OpenXmlSimpleType(
                workXfrm.Offset.X, answerXfrm.Offset.X, Nothing) = False Then
                Return False
            End If
            If IsSameVal_OpenXmlSimpleType(
                workXfrm.Offset.Y, answerXfrm.Offset.Y, Nothing) = False Then
                Return False
            End If
        End If

        ' 図形のサイズが一致するかどうか。
        If (workXfrm.Extents Is Nothing) Xor
            (answerXfrm.Extents Is Nothing) Then
            ' Extents follow the offset rule: a mismatch in presence fails, and absence on both
            ' sides skips the size step.
            Return False
        End If
        If workXfrm.Extents IsNot Nothing AndAlso
           answerXfrm.Extents IsNot Nothing Then
            If IsSameVal_OpenXmlSimpleType(
                workXfrm.Extents.Cx, answerXfrm.Extents.Cx, Nothing) = False Then
                Return False
            End If
            If IsSameVal_OpenXmlSimpleType(
                workXfrm.Extents.Cy, answerXfrm.Extents.Cy, Nothing) = False Then
                Return False
            End If
        End If

        Return True
    End Function
End Class
