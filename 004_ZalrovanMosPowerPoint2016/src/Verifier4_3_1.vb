' Checks the header/footer settings on the first slide master and the slide-number placeholders on
' every slide against the answer presentation. VerifyInner first compares the master's date,
' footer and header flags. It then requires equal slide counts and walks the slides in pairs by
' index, comparing how many slide-number placeholders each has and the text of the first one.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' Task4
''' </summary>
Public Class Verifier4_3_1
    Inherits Mos2016.Core.AbstractPresentationDocumentVerifier

#Region "Intenal Methods"

    Protected Overrides Function VerifyInner() As Boolean

        ' スライドマスターの取得
        Dim workSlideMaster As SlideMaster
        Dim answerSlideMaster As SlideMaster

        workSlideMaster = Me.WorkDocument.SlideMasters.FirstOrDefault()
        If workSlideMaster Is Nothing Then Return False

        answerSlideMaster = Me.AnswerDocument.SlideMasters.FirstOrDefault()

        ' HeaderFooterの取得
        Dim workHeaderFooter As DocumentFormat.OpenXml.Presentation.HeaderFooter
        Dim answerHeaderFooter As DocumentFormat.OpenXml.Presentation.HeaderFooter

        workHeaderFooter = workSlideMaster.Source.HeaderFooter
        ' A master with no header/footer element fails immediately. The three flags below are
        ' compared through the inherited IsSameVal_OpenXmlSimpleType.
        If workHeaderFooter Is Nothing Then Return False

        answerHeaderFooter = answerSlideMaster.Source.HeaderFooter

        ' Dateをチェック
        If Me.IsSameVal_OpenXmlSimpleType(workHeaderFooter.DateTime, answerHeaderFooter.DateTime, Nothing) = False Then Return False

        ' フッターをチェック
        If Me.IsSameVal_OpenXmlSimpleType(workHeaderFooter.Footer, answerHeaderFooter.Footer, Nothing) = False Then Return False

        ' ヘッダーをチェック
        If Me.IsSameVal_OpenXmlSimpleType(workHeaderFooter.Header, answerHeaderFooter.Header, Nothing) = False Then Return False

        ' Slideの数を比較
        If Me.WorkDocument.Slides.Count <> Me.AnswerDocument.Slides.Count Then Return False

        Dim workSlide As Slide
        Dim answerSlide As Slide

        ' Slides are paired by position, which works only because the slide counts were matched
        ' just above.
        For documentIndex As Integer = 0 To Me.WorkDocument.Slides.Count - 1
            workSlide = Me.WorkDocument.Slides(documentIndex)
            answerSlide = Me.AnswerDocument.Slides(documentIndex)

            ' slideNumberのPlaceholderをチェック
            ' Title Slideにある。
            Dim workShapeList As IEnumerable(Of Shape)
            Dim answerShapeList As IEnumerable(Of Shape)

            workShapeList = workSlide.ShapeTree.GetByPlaceHolderType(DocumentFormat.OpenXml.Presentation.PlaceholderValues.SlideNumber)
            answerShapeList = answerSlide.ShapeTree.GetByPlaceHolderType(DocumentFormat.OpenXml.Presentation.PlaceholderValues.SlideNumber)

            ' Shapeの数を比較
            If workShapeList.Count <> answerShapeList.Count Then Return False
            ' Slides with no slide-number placeholder in either file are skipped. For example, if
            ' slide 1 has one such placeholder in both files, their texts are compared; if slide 2
            ' has none in both, nothing is checked for it; and one against zero fails on the count
            ' test above.
            If workShapeList.Count = 0 Then Continue For

            ' テキストを検証
            If String.Equals(workShapeList.FirstOrDefault().Text, answerShapeList.FirstOrDefault().Text) = False Then Return False
        Next

        Return True
    End Function

#End Region

End Class
