' Verifies that a picture has had a 50% sharpen setting applied while the rest of its shape
' formatting still matches an answer presentation. VerifyInner finds the slide with a fixed title
' in both the work and answer documents and takes the first picture on each. It requires a
' SharpenSoften element with amount "50000" inside the work picture's blip extensions, then passes
' both pictures' shape properties to IsSameShapeProperties. That method uses one comparison helper
' per formatting area (solid fill, outline, effect list, scene3D, shape3D), and each helper
' returns False at the first difference. For optional parts the helpers share one rule: Nothing on
' exactly one side is a mismatch and Nothing on both is a match, though some parts are required on
' the work side outright.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' 図形に含まれている図に、「鮮明化」を「50%」に設定する
''' </summary>
Public Class Verifier2_4_4
    Inherits Zalrovan.Mos.Mos2016.Core.AbstractPresentationDocumentVerifier


    Const MeanTitleText As String = "キャンペーン概要"

    ''' <summary>
    ''' Each guard returns False as soon as a requirement fails, so True means every check below
    ''' passed.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' A work file without a slide carrying this exact title cannot be checked and fails.
        Dim workSlide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If

        Dim answerSlide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        ' Only the first picture in the shape tree is examined; any further pictures on the slide
        ' are ignored.
        Dim workPicture = workSlide.ShapeTree.Pictures.FirstOrDefault()
        If workPicture Is Nothing Then
            Return False
        End If

        Dim answerPicture = answerSlide.ShapeTree.Pictures.FirstOrDefault()

        ' Descendants searches the whole subtree of each extension, so the entry is found however
        ' deeply SharpenSoften sits inside it; if no extension holds one, the check fails.
        Dim blipExtension = workPicture.BlipFill.Blip.BlipExtensionList.FirstOrDefault(Function(e) e.Source.Descendants(Of Office2010.Drawing.SharpenSoften)().FirstOrDefault() IsNot Nothing)
        If blipExtension Is Nothing Then
            Return False
        End If

        ' Cannot be Nothing here, because the extension was selected by the same Descendants
        ' query.
        Dim sharpenSoften = blipExtension.Source.Descendants(Of Office2010.Drawing.SharpenSoften)().FirstOrDefault()
        ' DrawingML percentages are in thousandths of a percent, so "50000" is the required 50%; a
        ' different strength such as "25000" (25%) fails.
        If sharpenSoften.Amount <> "50000" Then
            Return False
        End If


        ' 図形の書式
        If Not IsSameShapeProperties(workPicture.ShapeProperties, answerPicture.ShapeProperties) Then
            Return False
        End If


        Return True
    End Function

#Region "図形の書式"
    ''' <summary>
    ''' 図形の書式(ShapeProperties)が比較元と同じ設定になっているならTrue
    ''' </summary>
    ''' <param name="workSpPr"></param>
    ''' <param name="answerSpPr"></param>
    private Function IsSameShapeProperties(workSpPr As PowerPoint2016Wrapper.Presentation.ShapeProperties, answerSpPr As PowerPoint2016Wrapper.Presentation.ShapeProperties) As Boolean
        ' 塗りつぶし
        If Not IsSameSolidFill(workSpPr.SolidFill, answerSpPr.SolidFill) Then
            ' The parts are compared in a fixed order and the first mismatch ends the check, so
            ' later parts are not examined once an earlier one differs.
            Return False
        End If

        ' 図形の枠
        If Not IsSameOutLine(workSpPr.OutLine, answerSpPr.OutLine) Then
            Return False
        End If

        ' 図形の効果
        If Not IsSameEffectList(workSpPr.EffectList, answerSpPr.EffectList) Then
            Return False
        End If

        ' 光源
        Dim workScene_3d = workSpPr.Source.Elements(Of Scene3DType)().FirstOrDefault()
        ' Unlike fill, outline and effects, a missing scene3D on the work side fails outright;
        ' because IsSameScene3D also rejects a one-sided Nothing, both pictures effectively need
        ' one.
        If workScene_3d Is Nothing Then
            Return False
        End If
        Dim answerScene_3d = answerSpPr.Source.Elements(Of Scene3DType)().FirstOrDefault()
        If Not IsSameScene3D(workScene_3d, answerScene_3d) Then
            Return False
        End If

        ' 三次元の書式
        Dim workShape_3d = workSpPr.Source.Elements(Of Shape3DType).FirstOrDefault()
        ' Same rule as for scene3D: the work shape must carry a shape3D element for the check to
        ' pass.
        If workShape_3d Is Nothing Then
            Return False
        End If
        Dim answerShape_3d = answerSpPr.Source.Elements(Of Shape3DType).FirstOrDefault()
        If Not IsSameShape3D(workShape_3d, answerShape_3d) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' SolidFillが比較元と同じ設定であるならTrue
    ''' </summary>
    ''' <param name="workSolidFill"></param>
    ''' <param name="answerSolidFill"></param>
    private Function IsSameSolidFill(workSolidFill As PowerPoint2016Wrapper.Drawing.SolidFill, answerSolidFill As PowerPoint2016Wrapper.Drawing.SolidFill) As Boolean
        ' Xor is True when exactly one side is Nothing, which is a mismatch; both Nothing counts
        ' as the same fill, so two pictures with no solid fill pass.
        If (workSolidFill Is Nothing Xor answerSolidFill Is Nothing) Then
            Return False
        ElseIf (workSolidFill Is Nothing AndAlso answerSolidFill Is Nothing) Then
            Return True
        End If

        ' When neither fill has an RGB hex color, the fills count as equal without looking at
        ' anything else in them.
        If (workSolidFill.RgbColorModelHex Is Nothing Xor answerSolidFill.RgbColorModelHex Is Nothing) Then
            Return False
        ElseIf (workSolidFill.RgbColorModelHex Is Nothing AndAlso answerSolidFill.RgbColorModelHex Is Nothing) Then
            Return True
        End If

        If Not workSolidFill.RgbColorModelHex.Value.Equals(answerSolidFill.RgbColorModelHex.Value) Then
            Return False
        End If

        ' Shade is optional but must be present on both colors or on neither; when both have one,
        ' their values must be equal.
        Dim workShade = workSolidFill.RgbColorModelHex.Shade
        Dim answerShade = answerSolidFill.RgbColorModelHex.Shade

        If (workShade Is Nothing Xor answerShade Is Nothing) Then
            Return False
        End If

        ' In VB, Is and = share precedence and bind left to right, so "x Is Nothing = False" reads
        ' as (x Is Nothing) = False, that is, x is not Nothing.
        If workShade Is Nothing = False AndAlso answerShade Is Nothing = False Then
            If Not (workShade.Value = answerShade.Value) Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' 図形の枠(Outline)が比較元と同じ設定であるならTrue
    ''' </summary>
    ''' <param name="workOutLine"></param>
    ''' <param name="answerOutLine"></param>
    private Function IsSameOutLine(workOutLine As PowerPoint2016Wrapper.Drawing.Outline, answerOutLine As PowerPoint2016Wrapper.Drawing.Outline) As Boolean

        ' Two pictures without an outline count as equal and skip every outline check below.
        If (workOutLine Is Nothing Xor answerOutLine Is Nothing) Then
            Return False
        ElseIf (workOutLine Is Nothing AndAlso answerOutLine Is Nothing) Then
            Return True
        End If

        If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of LineCapValues))(workOutLine.Source.CapType, answerOutLine.Source.CapType, Nothing) Then
            Return False
        End If

        ' Width must match exactly; for example, 12700 against 12700 passes and 12700 against
        ' 25400 fails.
        If Not workOutLine.Width = answerOutLine.Width Then
            Return False
        End If

        If Not IsSameSolidFill(workOutLine.SolidFill, answerOutLine.SolidFill) Then
            Return False
        End If

        ' The work outline must contain a miter element; an outline with no miter fails before the
        ' answer's miter is even fetched, and only the miter limit is compared.
        Dim workMiter = workOutLine.Source.Elements(Of Miter).FirstOrDefault
        If workMiter Is Nothing Then
            Return False
        End If

        Dim answerMiter = answerOutLine.Source.Elements(Of Miter).FirstOrDefault
        If Not IsSameVal_OpenXmlSimpleType(Of Int32Value)(workMiter.Limit, answerMiter.Limit, Nothing) Then
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' 図形の効果(EffectList)が比較元と同じ設定であるならTrue
    ''' </summary>
    ''' <param name="workEffectLst"></param>
    ''' <param name="answerEffectLst"></param>
    private Function IsSameEffectList(workEffectLst As PowerPoint2016Wrapper.Drawing.EffectList, answerEffectLst As PowerPoint2016Wrapper.Drawing.EffectList) As Boolean
        If (workEffectLst Is Nothing Xor answerEffectLst Is Nothing) Then
            Return False
        ElseIf (workEffectLst Is Nothing AndAlso answerEffectLst Is Nothing) Then
            Return True
        End If

        ' If both effect lists lack an outer shadow they count as a match, and the shadow color
        ' below is then not checked.
        If (workEffectLst.OuterShadow Is Nothing Xor answerEffectLst.OuterShadow Is Nothing) Then
            Return False
        ElseIf (workEffectLst.OuterShadow Is Nothing AndAlso answerEffectLst.OuterShadow Is Nothing) Then
            Return True
        End If

        ' Each shadow property from here on (alignment, blur radius, direction, distance,
        ' rotate-with-shape) must equal the answer's exactly.
        If Not workEffectLst.OuterShadow.Alignment = answerEffectLst.OuterShadow.Alignment Then
            Return False
        End If

        If Not workEffectLst.OuterShadow.BlurRadius = answerEffectLst.OuterShadow.BlurRadius Then
            Return False
        End If

        If Not workEffectLst.OuterShadow.Direction = answerEffectLst.OuterShadow.Direction Then
            Return False
        End If

        If Not workEffectLst.OuterShadow.Distance = answerEffectLst.OuterShadow.Distance Then
            Return False
        End If

        If Not workEffectLst.OuterShadow.RotateWithShape = answerEffectLst.OuterShadow.RotateWithShape Then
            Return False
        End If

        ' The work shadow must have its color given as RGB hex and must carry an alpha; otherwise
        ' the check fails.
        Dim workColor = workEffectLst.OuterShadow.RgbColorModelHex
        If workColor Is Nothing Then
            Return False
        Else
            Dim answerColor = answerEffectLst.OuterShadow.RgbColorModelHex

            If Not workColor.Value.Equals(answerColor.Value) Then
                Return False
            End If

            ' 色の透明度
            Dim workAlpha = workColor.Alpha
            If workAlpha Is Nothing Then
                Return False
            End If

            Dim answerAlpha = answerColor.Alpha
            If Not (workAlpha.Value = answerAlpha.Value) Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' 光源(scene3D)が比較元と同じ設定であるならTrue
    ''' </summary>
    ''' <param name="workScene3D"></param>
    ''' <param name="answerScene3D"></param>
    private Function IsSameScene3D(workScene3D As Scene3DType, answerScene3D As Scene3DType) As Boolean
        If (workScene3D Is Nothing Xor answerScene3D Is Nothing) Then
            Return False
        ElseIf (workScene3D Is Nothing AndAlso answerScene3D Is Nothing) Then
            Return True
        End If

        ' Camera is optional but must be present on both scenes or on neither; when present, only
        ' the preset is compared.
        If (workScene3D.Camera Is Nothing Xor answerScene3D.Camera Is Nothing) Then
            Return False
        End If

        If workScene3D.Camera Is Nothing = False AndAlso answerScene3D.Camera Is Nothing = False Then
            If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of PresetCameraValues))(workScene3D.Camera.Preset, answerScene3D.Camera.Preset, Nothing) Then
                Return False
            End If
        End If

        Dim workLightRig As DocumentFormat.OpenXml.Drawing.LightRig = workScene3D.LightRig
        Dim answerLightRig As DocumentFormat.OpenXml.Drawing.LightRig = answerScene3D.LightRig

        If (workLightRig Is Nothing Xor answerLightRig Is Nothing) Then
            Return False
        End If


        ' When both light rigs exist, direction and rig type must match, and a rotation must exist
        ' on both or neither, with equal latitude, longitude and revolution.
        If workLightRig Is Nothing = False AndAlso answerLightRig Is Nothing = False Then
            If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of LightRigDirectionValues))(workLightRig.Direction, answerLightRig.Direction, Nothing) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of LightRigValues))(workLightRig.Rig, answerLightRig.Rig, Nothing) Then
                Return False
            End If

            Dim workRot As Rotation = workLightRig.Rotation
            Dim answerRot As Rotation = answerLightRig.Rotation

            If (workRot Is Nothing Xor answerRot Is Nothing) Then
                Return False
            End If

            If Not workRot Is Nothing AndAlso Not answerRot Is Nothing Then
                If Not IsSameVal_OpenXmlSimpleType(Of Int32Value)(workRot.Latitude, answerRot.Latitude, Nothing) Then
                    Return False
                End If

                If Not IsSameVal_OpenXmlSimpleType(Of Int32Value)(workRot.Longitude, answerRot.Longitude, Nothing) Then
                    Return False
                End If

                If Not IsSameVal_OpenXmlSimpleType(Of Int32Value)(workRot.Revolution, answerRot.Revolution, Nothing) Then
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' 三次元の書式(shape3d)が比較元と同じ設定であるならTrue
    ''' </summary>
    ''' <param name="workShape3D"></param>
    ''' <param name="answerShape3D"></param>
    private Function IsSameShape3D(workShape3D As Shape3DType, answerShape3D As Shape3DType) As Boolean
        ' IsSameShapeProperties only calls this with a non-Nothing work shape3D, so the
        ' both-Nothing branch is not reached from there.
        If (workShape3D Is Nothing Xor answerShape3D Is Nothing) Then
            Return False
        ElseIf (workShape3D Is Nothing AndAlso answerShape3D Is Nothing) Then
            Return True
        End If

        ' 上面
        Dim workBevelTop = workShape3D.BevelTop
        Dim answerBevelTop = answerShape3D.BevelTop

        ' Top bevel is optional on both sides; when present, height and width are compared as
        ' 64-bit values.
        If (workBevelTop Is Nothing Xor answerBevelTop Is Nothing) Then
            Return False
        End If


        If workBevelTop Is Nothing = False AndAlso answerBevelTop Is Nothing = False Then
            If Not IsSameVal_OpenXmlSimpleType(Of Int64Value)(workBevelTop.Height, answerBevelTop.Height, Nothing) Then
                Return False
            End If

            If Not IsSameVal_OpenXmlSimpleType(Of Int64Value)(workBevelTop.Width, answerBevelTop.Width, Nothing) Then
                Return False
            End If
        End If


        ' 輪郭の色
        If workShape3D.ContourColor Is Nothing Then
            Return False
        End If
        ' The work shape3D must have a contour color given as RGB hex; a missing contour color, or
        ' one not in that form, fails.
        Dim workColor As DocumentFormat.OpenXml.Drawing.RgbColorModelHex = workShape3D.ContourColor.RgbColorModelHex
        If workColor Is Nothing Then
            Return False
        End If
        Dim answerColor As DocumentFormat.OpenXml.Drawing.RgbColorModelHex = answerShape3D.ContourColor.RgbColorModelHex

        ' Only the hex value of the contour color is compared; other settings on that color
        ' element are not looked at.
        If Not IsSameVal_OpenXmlSimpleType(Of HexBinaryValue)(workColor.Val, answerColor.Val, Nothing) Then
            Return False
        End If

        Return True
    End Function
#End Region
End Class
