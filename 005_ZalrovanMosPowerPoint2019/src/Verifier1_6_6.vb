' Checks one task in a work presentation against an answer presentation, on the slide whose title
' equals the constant below. The first picture on that slide must carry the crisscross etching
' artistic effect. It must also match the answer picture's fill, outline and outer shadow.
' VerifyInner finds the slide and picture in both documents and checks the effect. It then passes
' both pictures' shape properties to IsSameShapeProperties, which runs the solid fill, outline and
' effect list comparisons in that order and stops at the first mismatch. Each of those three
' comparisons first treats an element missing from both sides as a match and missing from one side
' only as a mismatch.
Option Explicit On

Imports System.Drawing
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Extensions

Public Class Verifier1_6_6
	Inherits AbstractPresentationDocumentVerifier

	Private Const MeanTitleText As String = "名門エステサロンとの連携"	' 指定スライドのタイトル

	''' <summary>
	''' Returns False as soon as any check fails. The work document decides whether the slide and
	''' picture exist; the answer document only supplies the expected values found under the same
	''' title.
	''' </summary>
	Protected Overrides Function VerifyInner() As Boolean
		' スライドタイトルが「名門エステサロンとの連携」のスライドを取得する
		Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
		' If the work file has no slide with this title, the task counts as not done.
		If workSlide Is Nothing Then
			Return False
		End If

		Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

		' Extract the required figures from the specified slide.
		' 指定したスライド内から必要な図を抽出する
		Dim workPicture = workSlide.ShapeTree.Pictures?.FirstOrDefault()
		' Only the first picture on the slide is examined. If the slide has no pictures, or the
		' Pictures collection itself is Nothing (the ?. makes workPicture Nothing), the check
		' fails.
		If workPicture Is Nothing Then
			Return False
		End If
		Dim answerPicture = answerSlide.ShapeTree.Pictures.FirstOrDefault()

		' ArtisticCrisscrossEtching belongs to the Office 2010 drawing namespace, so it is
		' searched for among the blip's extension elements. Any single extension with such an
		' element anywhere below its source satisfies the check.
		Dim workBlipExtensionList = workPicture.BlipFill.Blip.BlipExtensionList
		If workBlipExtensionList.FirstOrDefault(Function(e) e.Source.Descendants(Of Office2010.Drawing.ArtisticCrisscrossEtching).FirstOrDefault() IsNot Nothing) Is Nothing Then	' 効果：クロスハッチが設定されていること
			Return False
		End If

		' 図スタイル（色などの書式）が再現されていること
		If IsSameShapeProperties(workPicture.ShapeProperties, answerPicture.ShapeProperties) = False Then
			Return False
		End If

		Return True
	End Function

	' Extract the diagram style
	' 図スタイルを抽出します
	Private Function IsSameShapeProperties(workSpPr As PowerPoint2016Wrapper.Presentation.ShapeProperties, answerSpPr As PowerPoint2016Wrapper.Presentation.ShapeProperties) As Boolean

		' The fill and outline properties are identical (fill: color & gradient, line: color, width, dot)
		' 塗りと枠線があっていること (塗り: 色, グラデーション。線: 色, 幅, 点線)
		If IsSameSolidFill(workSpPr.SolidFill, answerSpPr.SolidFill) = False Then
			Return False
		End If
		' Runs only when the fills already match; the first False from fill, outline or effects
		' ends the comparison.
		If IsSameOutLine(workSpPr.OutLine, answerSpPr.OutLine) = False Then
			Return False
		End If

		' Match effects and three-dimensional settings (effect: shadow, reflection, light, glow, soft edge)
		' 効果と三次元の設定があっていること (効果: 影, 反射, 光彩, ぼかし, やわらかな縁)
		If IsSameEffectList(workSpPr.EffectList, answerSpPr.EffectList) = False Then
			Return False
		End If

		' 3D settings are not compared with the answer. The work picture passes only if its shape
		' properties hold no scene3d element at all.
		Dim workScene3D = workSpPr.Source.Elements(Of Scene3DType).FirstOrDefault()
		If workScene3D IsNot Nothing Then
			Return False
		End If

		' The same rule applies to the shape 3D element: any sp3d child on the work picture fails
		' the task, whatever the answer holds.
		Dim workShape3D = workSpPr.Source.Elements(Of Shape3DType).FirstOrDefault()
		If workShape3D IsNot Nothing Then
			Return False
		End If

		Return True
	End Function

	''' <summary>
	''' Compares only the hex RGB colour and its shade modifier. When neither fill carries an RGB
	''' hex colour, the result is True without further checks, so theme or preset colours are never
	''' compared here.
	''' </summary>
	Private Function IsSameSolidFill(workSolidFill As PowerPoint2016Wrapper.Drawing.SolidFill, answerSolidFill As PowerPoint2016Wrapper.Drawing.SolidFill) As Boolean
		If (workSolidFill Is Nothing) Xor (answerSolidFill Is Nothing) Then
			Return False
		ElseIf (workSolidFill Is Nothing) AndAlso (answerSolidFill Is Nothing) Then
			Return True
		End If

		' Color and transparency match
		' 色・透過性があっていること
		If (workSolidFill.RgbColorModelHex Is Nothing) Xor (answerSolidFill.RgbColorModelHex Is Nothing) Then	' Color
			Return False
		ElseIf (workSolidFill.RgbColorModelHex Is Nothing) AndAlso (answerSolidFill.RgbColorModelHex Is Nothing) Then
			Return True

		ElseIf workSolidFill.RgbColorModelHex.Value.Equals(answerSolidFill.RgbColorModelHex.Value) = False Then
			Return False
		End If
		' Reached only when both fills have hex colours whose values are equal.
		Dim workShade = workSolidFill.RgbColorModelHex.Shade
		Dim answerShade = answerSolidFill.RgbColorModelHex.Shade
		' A shade present on one side only is a mismatch. When both sides have one, the values
		' must be exactly equal, with no tolerance.
		If (workShade Is Nothing) Xor (answerShade Is Nothing) Then	' Transparency
			Return False
		End If
		If (workShade IsNot Nothing) AndAlso (answerShade IsNot Nothing) Then
			If workShade.Value <> answerShade.Value Then
				Return False
			End If
		End If

		Return True
	End Function

	''' <summary>
	''' Compares cap type, width and line fill, then the miter limit. Width is compared exactly, so
	''' 12700 against 12701 already fails.
	''' </summary>
	Private Function IsSameOutLine(workOutLine As PowerPoint2016Wrapper.Drawing.Outline, answerOutLine As PowerPoint2016Wrapper.Drawing.Outline) As Boolean
		If (workOutLine Is Nothing) Xor (answerOutLine Is Nothing) Then
			Return False
		ElseIf (workOutLine Is Nothing) AndAlso (answerOutLine Is Nothing) Then
			Return True
		End If

		If IsSameVal_OpenXmlSimpleType(workOutLine.Source.CapType, answerOutLine.Source.CapType, Nothing) = False Then
			Return False
		End If

		If workOutLine.Width <> answerOutLine.Width Then
			Return False
		End If

		' The line colour reuses the fill comparison, so two outlines with no hex colour both pass
		' this step.
		If IsSameSolidFill(workOutLine.SolidFill, answerOutLine.SolidFill) = False Then
			Return False
		End If

		' The work outline must contain a miter element. An outline with a round or bevel join, or
		' with no join element, fails before the answer outline is looked at.
		Dim workMiter = workOutLine.Source.Elements(Of Miter).FirstOrDefault()
		If workMiter Is Nothing Then
			Return False
		End If
		Dim answerMiter = answerOutLine.Source.Elements(Of Miter).FirstOrDefault()
		If IsSameVal_OpenXmlSimpleType(workMiter.Limit, answerMiter.Limit, Nothing) = False Then
			Return False
		End If

		Return True
	End Function

	''' <summary>
	''' Only the outer shadow inside the effect list is compared; any other effects in the list are
	''' ignored. When neither side has an outer shadow, the lists count as equal.
	''' </summary>
	Private Function IsSameEffectList(workEffectLst As PowerPoint2016Wrapper.Drawing.EffectList, answerEffectLst As PowerPoint2016Wrapper.Drawing.EffectList) As Boolean
		If (workEffectLst Is Nothing) Xor (answerEffectLst Is Nothing) Then
			Return False
		ElseIf (workEffectLst Is Nothing) AndAlso (answerEffectLst Is Nothing) Then
			Return True
		End If

		If (workEffectLst.OuterShadow Is Nothing) Xor (answerEffectLst.OuterShadow Is Nothing) Then
			Return False
		ElseIf (workEffectLst.OuterShadow Is Nothing) AndAlso (answerEffectLst.OuterShadow Is Nothing) Then
			Return True
		End If

		' Alignment, blur radius, direction, distance and rotate-with-shape must all match
		' exactly, with no tolerance.
		If (workEffectLst.OuterShadow.Alignment <> answerEffectLst.OuterShadow.Alignment) Then
			Return False
		End If
		If (workEffectLst.OuterShadow.BlurRadius <> answerEffectLst.OuterShadow.BlurRadius) Then
			Return False
		End If
		If (workEffectLst.OuterShadow.Direction <> answerEffectLst.OuterShadow.Direction) Then
			Return False
		End If
		If (workEffectLst.OuterShadow.Distance <> answerEffectLst.OuterShadow.Distance) Then
			Return False
		End If
		If (workEffectLst.OuterShadow.RotateWithShape <> answerEffectLst.OuterShadow.RotateWithShape) Then
			Return False
		End If

		' The work shadow colour must be a hex RGB colour. A shadow coloured in any other way
		' fails here, even before the answer colour is read.
		Dim workRgbColorModelHex = workEffectLst.OuterShadow.RgbColorModelHex
		If (workRgbColorModelHex Is Nothing) Then
			Return False
		End If

		Dim answerRgbColorModelHex = answerEffectLst.OuterShadow.RgbColorModelHex
		If workRgbColorModelHex.Value.Equals(answerRgbColorModelHex.Value) = False Then
			Return False
		End If
		' The shadow's alpha modifier is required on the work side and must equal the answer's
		' value exactly, for example 40000 against 40000.
		Dim workAlpha = workRgbColorModelHex.Alpha
		If workAlpha Is Nothing Then
			Return False
		End If
		Dim answerAlpha = answerRgbColorModelHex.Alpha
		If (workAlpha.Value <> answerAlpha.Value) Then
			Return False
		End If

		Return True
	End Function

	''' <summary>
	''' Determine whether the 3D settings for shapes are identical.
	''' (Camera, the light source, the angle)
	''' </summary>
	''' <param name="workScene3D">Configuration of the collection form in the work file</param>
	''' <param name="answerScene3D">Configuration of the collection form in the answer file</param>
	''' <returns>True: Identical, False: Not identical</returns>
	Private Function IsSameScene3D(workScene3D As Scene3DType, answerScene3D As Scene3DType) As Boolean
		If (workScene3D Is Nothing) Xor (answerScene3D Is Nothing) Then
			Return False
		ElseIf (workScene3D Is Nothing) AndAlso (answerScene3D Is Nothing) Then
			Return True
		End If

		If (workScene3D.Camera Is Nothing) Xor (answerScene3D.Camera Is Nothing) Then
			Return False
		End If
		If (workScene3D.Camera IsNot Nothing) AndAlso (answerScene3D.Camera IsNot Nothing) Then
			If IsSameVal_OpenXmlSimpleType(workScene3D.Camera.Preset, answerScene3D.Camera.Preset, Nothing) = False Then
				Return False
			End If
		End If

		Dim workLightRig = workScene3D.LightRig
		Dim answerLightRig = answerScene3D.LightRig
		If (workLightRig Is Nothing) Xor (answerLightRig Is Nothing) Then
			Return False
		End If
		If (workLightRig IsNot Nothing) AndAlso (answerLightRig IsNot Nothing) Then
			If IsSameVal_OpenXmlSimpleType(workLightRig.Direction, answerLightRig.Direction, Nothing) = False Then
				Return False
			End If
			If IsSameVal_OpenXmlSimpleType(workLightRig.Rig, answerLightRig.Rig, Nothing) = False Then
				Return False
			End If

			Dim workRotation = workLightRig.Rotation
			Dim answerRotation = answerLightRig.Rotation
			If (workRotation Is Nothing) Xor (answerRotation Is Nothing) Then
				Return False
			End If
			If (workRotation IsNot Nothing) AndAlso (answerRotation IsNot Nothing) Then
				If IsSameVal_OpenXmlSimpleType(workRotation.Latitude, answerRotation.Latitude, Nothing) = False Then
					Return False
				End If
				If IsSameVal_OpenXmlSimpleType(workRotation.Longitude, answerRotation.Longitude, Nothing) = False Then
					Return False
				End If
				If IsSameVal_OpenXmlSimpleType(workRotation.Revolution, answerRotation.Revolution, Nothing) = False Then
					Return False
				End If
			End If
		End If

		Return True
	End Function

	''' <summary>
	''' Determine whether the shapes have the same 3D configurations (bevel, surface).
	''' </summary>
	''' <param name="workShape3D">Configuration of the shape 3D in the work file</param>
	''' <param name="answerShape3D">Configuration of the shape 3D in the answer file</param>
	''' <returns>True: Identical, False: Not identical</returns>
	Private Function IsSameShape3D(workShape3D As Shape3DType, answerShape3D As Shape3DType) As Boolean
		If (workShape3D Is Nothing) Xor (answerShape3D Is Nothing) Then
			Return False
		ElseIf (workShape3D Is Nothing) AndAlso (answerShape3D Is Nothing) Then
			Return True
		End If

		Dim workBevelTop = workShape3D.BevelTop
		Dim answerBevelTop = answerShape3D.BevelTop
		If (workBevelTop Is Nothing) Xor (answerBevelTop Is Nothing) Then
			Return False
		End If
		If (workBevelTop IsNot Nothing) AndAlso (answerBevelTop IsNot Nothing) Then
			If IsSameVal_OpenXmlSimpleType(workBevelTop.Height, answerBevelTop.Height, Nothing) = False Then
				Return False
			End If
			If IsSameVal_OpenXmlSimpleType(workBevelTop.Width, answerBevelTop.Width, Nothing) = False Then
				Return False
			End If
		End If

		Dim workRgbColorModelHex = workShape3D.ContourColor.RgbColorModelHex
		If workRgbColorModelHex Is Nothing Then
			Return False
		End If
		Dim answerRgbColorModelHex = answerShape3D.ContourColor.RgbColorModelHex
		If IsSameVal_OpenXmlSimpleType(workRgbColorModelHex.Val, answerRgbColorModelHex.Val, Nothing) = False Then
			Return False
		End If

		Return True
	End Function
End Class
