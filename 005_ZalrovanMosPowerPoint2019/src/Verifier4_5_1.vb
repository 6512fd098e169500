' Compares the work presentation with the answer. The slide size type must match, and on the slide
' titled by SlideTitle the first graphic frame must have the same offset and extents in both
' files.
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Public Class Verifier4_5_1
	Inherits AbstractPresentationDocumentVerifier

	Private Const SlideTitle As String = "アジェンダ"

	Protected Overrides Function VerifyInner() As Boolean

		Dim workSlideSize As SlideSize = WorkDocument.Document.PresentationPart.Presentation.SlideSize
		Dim answerSlideSize As SlideSize = AnswerDocument.Document.PresentationPart.Presentation.SlideSize

		' Only the size type is compared here, not its width or height.
		If Not IsSameVal_OpenXmlSimpleType(workSlideSize.[Type], answerSlideSize.[Type], Nothing) Then
			Return False
		End If


		'該当するスライドを取得します。
		Dim workSlide As PowerPoint2016Wrapper.Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(SlideTitle)
		If workSlide Is Nothing Then
			Return False
		End If
		Dim answerSlide As PowerPoint2016Wrapper.Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(SlideTitle)


		' The first graphic frame in the slide's order is used in each file; a slide without one
		' raises NullReferenceException instead of returning False.
		Dim workTransform As PowerPoint2016Wrapper.Presentation.Transform =
			workSlide.GraphicFrames.FirstOrDefault().Transform

		Dim answerTransform As PowerPoint2016Wrapper.Presentation.Transform =
			answerSlide.GraphicFrames.FirstOrDefault().Transform

		' Position and size use plain inequality, so a difference of any amount in X, Y, Cx or Cy
		' fails the check.
		If (workTransform.[Offset].X <> answerTransform.[Offset].X) Then
			Return False
		End If

		If (workTransform.[Offset].Y <> answerTransform.[Offset].Y) Then
			Return False
		End If

		If ((workTransform.Extents.Cx) <> (answerTransform.Extents.Cx)) Then
			Return False
		End If
		If ((workTransform.Extents.Cy) <> (answerTransform.Extents.Cy)) Then
			Return False
		End If


		Return True
	End Function
End Class
