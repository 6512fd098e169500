' Checks the text of the titled slide: its first Object placeholder must hold paragraphs that
' match MeanValues in order, each with the expected text and level. Paragraphs after the six
' expected ones are not checked.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier3_2_1
	Inherits AbstractPresentationDocumentVerifier

	Const MeanSliteTitle As String = "Office2016を使いこなそう"

	''' <summary>
	''' One expected paragraph: exact text plus the value compared with the paragraph properties'
	''' Level.
	''' </summary>
	Private Class MeanValue
		Public Text As String
		Public Level As Integer
	End Class

	Private Shared ReadOnly Property MeanValues As New List(Of MeanValue) From _
		{
		New MeanValue With _
			{
			.Text = "Word",
			.Level = 0
			},
			New MeanValue With _
			{
			.Text = "年賀状や案内文を楽々作成！",
			.Level = 1
			},
			New MeanValue With _
			{
			.Text = "Excel",
			.Level = 0
			},
			New MeanValue With _
			{
			.Text = "家計簿も住所管理もこれでOK！",
			.Level = 1
			},
			New MeanValue With _
			{
			.Text = "PowerPoint",
			.Level = 0
			},
			New MeanValue With _
			{
			.Text = "チラシもプレゼン資料もアルバムも！",
			.Level = 1
			}
		}


	Protected Overrides Function VerifyInner() As Boolean
		Dim slideExpect = Me.WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)
		If slideExpect Is Nothing Then Return False
		Dim shapeTreeExpect = slideExpect.ShapeTree

		Dim shapeExpect = shapeTreeExpect.Where(Function(s) s.PlaceHolderType = DocumentFormat.OpenXml.Presentation.PlaceholderValues.[Object]).FirstOrDefault()
		If shapeExpect Is Nothing Then Return False
		Dim txtBodyExpect = shapeExpect.TextBody

		For Each value In MeanValues
			' MeanValue has no Equals override, so IndexOf matches by reference; the six instances
			' are distinct, so index runs from 0 to 5 in order.
			Dim index = MeanValues.IndexOf(value)

			If index >= txtBodyExpect.Paragraphs.Count Then Return False
			Dim pExpected = txtBodyExpect.Paragraphs(index)

			If Not value.Text.Equals(pExpected.Text) Then
				Return False
			End If
			' A paragraph without properties counts as level 0, so it can only match an entry
			' whose Level is 0, such as "Word".
			If pExpected.ParagraphProperties Is Nothing Then
				If value.Level <> 0 Then Return False
			Else
				If value.Level <> pExpected.ParagraphProperties.Level Then Return False
			End If
		Next
		Return True
	End Function

End Class
