' Checks that the last shape on the titled slide has the WedgeRoundRectangleCallout preset with
' exact extents and offset.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing

Public Class Verifier3_2_2
	Inherits AbstractPresentationDocumentVerifier

	Const MeanSliteTitle As String = "講座一覧　（詳細はWEBを参照）"

	Protected Overrides Function VerifyInner() As Boolean
		Dim slideExpect = Me.WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)
		If slideExpect Is Nothing Then Return False
		Dim shapeExpect As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Shape = Nothing

		' Only the last shape in tree order is examined; any other shapes on the slide are
		' ignored.
		shapeExpect = slideExpect.ShapeTree.LastOrDefault()
		Dim spProperty = shapeExpect.ShapeProperties

		If spProperty Is Nothing Then Return False
		If spProperty.PresetGeometry Is Nothing Then Return False
		If spProperty.PresetGeometry.Preset <> DocumentFormat.OpenXml.Drawing.ShapeTypeValues.WedgeRoundRectangleCallout Then Return False
		If spProperty.Transform2D Is Nothing Then Return False

		Dim tf2d = spProperty.Transform2D
		' Sizes and offsets must be equal with no tolerance; for example, a width of 3960001
		' fails.
		If tf2d.Extents.Cx <> 3960000 Then Return False
		If tf2d.Extents.Cy <> 1080000 Then Return False
		If tf2d.Offset.X <> 787400 Then Return False
		If tf2d.Offset.Y <> 3553523 Then Return False
		Return True
	End Function


End Class
