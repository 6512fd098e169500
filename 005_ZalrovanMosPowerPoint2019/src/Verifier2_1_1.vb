' Checks that a slide was added with the expected layout and empty placeholders. Both decks must
' have the same slide count, and the slide at index 6 must match the answer shape by shape in
' position order. The slide at index 7 must carry the title constant.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier2_1_1
	Inherits AbstractPresentationDocumentVerifier

	Private Const MeanSlideTitle As String = "今年の秋冬に向けて"

	Protected Overrides Function VerifyInner() As Boolean

		Dim workSlide = WorkDocument.Slides(6)
		Dim answerSlide = AnswerDocument.Slides(6)

		' スライドが追加されていること
		'スライドのレイアウトが指定どおりであること

		If Not WorkDocument.Slides.Count = AnswerDocument.Slides.Count Then
			Return False
		End If

		If Not workSlide.ShapeTree.Count = answerSlide.ShapeTree.Count Then
			Return False
		End If

		For i = 0 To workSlide.ShapeTree.Count - 1
			If Not workSlide.ShapeTree(i).PlaceHolderType = answerSlide.ShapeTree(i).PlaceHolderType Then
				Return False
			End If
			' Every shape on the new slide must still be empty; any typed text fails.
			If Not workSlide.ShapeTree(i).InnerText.Equals(String.Empty) Then
				Return False
			End If
			If Not workSlide.ShapeTree(i).Slide.SlideLayout.Name.Equals(answerSlide.ShapeTree(i).Slide.SlideLayout.Name) Then
				Return False
			End If
		Next

		If Not WorkDocument.Slides(7).SlideTitle.Equals(MeanSlideTitle) Then
			Return False
		End If

		Return True
	End Function
End Class
