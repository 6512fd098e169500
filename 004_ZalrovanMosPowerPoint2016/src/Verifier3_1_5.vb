' Checks that the working presentation has as many slides as the answer presentation and that the
' base class's IsSameSlideOrder check passes for the three titles in AddTitleList.
Imports System.Xml.XPath
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier3_1_5
	Inherits AbstractPresentationDocumentVerifier

	Private AddTitleList As System.Collections.Generic.List(Of String) = _
			New System.Collections.Generic.List(Of String)(New String() {"時差", "通貨", "飲料水"})

	Protected Overrides Function VerifyInner() As Boolean
		Dim slidesEx As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Slides = MyBase.WorkDocument.Slides
		Dim slidesAns As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Slides = MyBase.AnswerDocument.Slides


		' The count comparison runs first, so an extra or missing slide fails before the order is
		' examined.
		If slidesEx.Count <> slidesAns.Count Then Return False

		' 作成したかどうか
		If Not Me.IsSameSlideOrder(AddTitleList) Then Return False

		Return True

	End Function

End Class
