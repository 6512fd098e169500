' Checks a resized and restyled picture on the slide whose title equals the constant. VerifyInner
' takes the first picture on the work and answer slides. IsSameTransform2D then requires its
' position and size to fall within 1800 units of the answer's. After that, only the work picture
' is checked: it must have no scene3d element, a soft edge of radius exactly 112500 in its effect
' list, and rectangle preset geometry.
Option Explicit On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Extensions

Public Class Verifier2_1_2
	Inherits AbstractPresentationDocumentVerifier

	Private Const MeanSlideTitle As String = "ジビエフェア開催"

	Protected Overrides Function VerifyInner() As Boolean
		' permissible range ±1800

		' スライドタイトルが「ジビエフェア開催」のスライドを取得する。
		Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
		If workSlide Is Nothing Then
			Return False
		End If
		Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

		' 図説明と累積しないスタイルが指定されていること
		' 図が指定どおりの大きさ、位置にあること
		Dim workPicture = workSlide.ShapeTree.Pictures?.FirstOrDefault()
		If workPicture Is Nothing Then
			Return False
		End If
		Dim answerPicture = answerSlide.ShapeTree.Pictures.FirstOrDefault()

		Dim workShapeProperties = workPicture.ShapeProperties
		If workShapeProperties Is Nothing Then
			Return False
		End If
		Dim answerShapeProperties = answerPicture.ShapeProperties

		' The 1800 passed here equals the optional parameter's default, so the window is the same
		' either way.
		If IsSameTransform2D(workShapeProperties.Transform2D, answerShapeProperties.Transform2D, 1800L) = False Then
			Return False
		End If

		' The work picture must have no 3D scene; the answer is not consulted for this step.
		Dim scene3D = workShapeProperties.Source.Elements(Of Scene3DType).FirstOrDefault()
		If scene3D IsNot Nothing Then
			Return False
		End If

		Dim oLoEffectList = workShapeProperties.Source.Elements(Of EffectList).FirstOrDefault()
		If oLoEffectList Is Nothing Then
			Return False
		End If

		Dim softEdge = oLoEffectList.SoftEdge
		If softEdge Is Nothing Then
			Return False
		End If

		' Exact equality is required: unlike position and size, the soft-edge radius has no
		' tolerance.
		If softEdge.Radius.Value <> 112500L Then
			Return False
		End If

		' 図の形状が四角形であること
		Dim oLoPresetGeometry = workShapeProperties.Source.Elements(Of PresetGeometry).FirstOrDefault()
		If oLoPresetGeometry Is Nothing Then
			Return False
		End If

		Dim oPreset = oLoPresetGeometry.Preset
		If oPreset Is Nothing Then
			Return False
		End If

		' The preset is compared by its XML text, so any geometry other than "rect" fails.
		If oPreset.InnerText <> "rect" Then
			Return False
		End If

		Return True
	End Function

	Private Function IsSameTransform2D(workXfrm As PowerPoint2016Wrapper.Drawing.Transform2D, answerXfrm As PowerPoint2016Wrapper.Drawing.Transform2D, Optional ByVal permissibleRange As Long = 1800L) As Boolean
		If (workXfrm Is Nothing) Xor (answerXfrm Is Nothing) Then
			Return False
		ElseIf (workXfrm Is Nothing) AndAlso (answerXfrm Is Nothing) Then
			Return True
		End If

		If (workXfrm.Offset Is Nothing) Xor (answerXfrm.Offset Is Nothing) Then
			Return False
		End If
		If (workXfrm.Offset IsNot Nothing) AndAlso (answerXfrm.Offset IsNot Nothing) Then
			' Both bounds are inclusive. With an answer X of 1000000 and a range of 1800, a work X
			' from 998200 to 1001800 passes, and 1001801 fails.
			If workXfrm.Offset.X < answerXfrm.Offset.X - permissibleRange OrElse answerXfrm.Offset.X + permissibleRange < workXfrm.Offset.X Then
				Return False
			End If
			If workXfrm.Offset.Y < answerXfrm.Offset.Y - permissibleRange OrElse answerXfrm.Offset.Y + permissibleRange < workXfrm.Offset.Y Then
				Return False
			End If
		End If
		If (workXfrm.Extents Is Nothing) Xor (answerXfrm.Extents Is Nothing) Then
			Return False
		End If
		If (workXfrm.Extents IsNot Nothing) AndAlso (answerXfrm.Extents IsNot Nothing) Then
			' Extents use the same inclusive window, so width and height may each differ from the
			' answer by up to the range.
			If workXfrm.Extents.Cx < answerXfrm.Extents.Cx - permissibleRange OrElse answerXfrm.Extents.Cx + permissibleRange < workXfrm.Extents.Cx Then
				Return False
			End If
			If workXfrm.Extents.Cy < answerXfrm.Extents.Cy - permissibleRange OrElse answerXfrm.Extents.Cy + permissibleRange < workXfrm.Extents.Cy Then
				Return False
			End If
		End If
		Return True
	End Function

End Class
