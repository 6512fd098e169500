' Checks that the titled slide has exactly two shape-tree entries and that its first picture has
' soft-edge and reflection effects with specific values. Every reflection attribute must be
' present and equal; a missing attribute fails rather than falling back to a default.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Public Class Verifier3_2_4
	Inherits AbstractPresentationDocumentVerifier

	Const MeanSliteTitle As String = "Office2016を使いこなそう"

	Protected Overrides Function VerifyInner() As Boolean
		Dim slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)
		If slide Is Nothing Then Return False

		If slide.ShapeTree.Count() <> 2 Then Return False

		' The null-conditional operator turns a missing picture collection into Nothing, which
		' fails the next check.
		Dim pic = slide.ShapeTree.Pictures?.FirstOrDefault()
		If pic Is Nothing Then Return False
		If pic.ShapeProperties Is Nothing Then Return False
		If pic.ShapeProperties.EffectList Is Nothing Then Return False

		With pic.ShapeProperties.EffectList
			If .SoftEdge Is Nothing Then Return False
			If .SoftEdge.Radius <> 127000 Then Return False
		End With

		' The reflection is read from the underlying effect-list element through Source, while the
		' soft edge is read from the wrapper.
		If pic.ShapeProperties.EffectList.Source.Reflection Is Nothing Then Return False
		With pic.ShapeProperties.EffectList.Source.Reflection
			If .Alignment Is Nothing Then Return False
			If .Alignment.Value <> DocumentFormat.OpenXml.Drawing.RectangleAlignmentValues.BottomLeft Then Return False
			If .BlurRadius Is Nothing Then Return False
			If .BlurRadius.Value <> 6350 Then Return False
			If .Direction Is Nothing Then Return False
			If .Direction.Value <> 5400000 Then Return False
			If .Distance Is Nothing Then Return False
			If .Distance.Value <> 50800 Then Return False
			If .EndAlpha Is Nothing Then Return False
			If .EndAlpha.Value <> 300 Then Return False
			If .EndPosition Is Nothing Then Return False
			If .EndPosition.Value <> 38500 Then Return False
			If .RotateWithShape Is Nothing Then Return False
			' RotateWithShape must be present and False.
			If .RotateWithShape.Value Then Return False
			If .StartOpacity Is Nothing Then Return False
			If .StartOpacity.Value <> 50000 Then Return False
			If .VerticalRatio Is Nothing Then Return False
			If .VerticalRatio.Value <> -100000 Then Return False
		End With

		Return True


	End Function


End Class
