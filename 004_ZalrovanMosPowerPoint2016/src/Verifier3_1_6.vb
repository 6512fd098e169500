' Compares the first presentation extension of the working document with that of the answer
' document through the base class's IsSameSectionList. It fails early when the working
' presentation has no extension list or no presentation extension.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier3_1_6
	Inherits AbstractPresentationDocumentVerifier

	Protected Overrides Function VerifyInner() As Boolean
		If Me.WorkDocument.Presentation.ExtensionList Is Nothing Then Return False
		Dim presentationExtensions = Me.WorkDocument.Presentation.ExtensionList.Elements(Of DocumentFormat.OpenXml.Presentation.PresentationExtension)()
		' Because a missing list and an empty list both return False, FirstOrDefault below always
		' yields an element for the working side.
		If presentationExtensions.Count() = 0 Then Return False

		Dim workPresentationExtension = presentationExtensions.FirstOrDefault()

		Dim answerPresentationExtension = _
			Me.AnswerDocument.Presentation.ExtensionList.Elements(Of DocumentFormat.OpenXml.Presentation.PresentationExtension)().FirstOrDefault()

		Return IsSameSectionList(workPresentationExtension, answerPresentationExtension, Nothing)
	End Function

End Class
