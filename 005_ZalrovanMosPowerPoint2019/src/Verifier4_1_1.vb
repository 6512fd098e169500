' Compares footers slide by slide. The work presentation must have as many slides as the answer.
' Each work slide must have no slide-number placeholder, and must have a footer placeholder whose
' single paragraph's text equals the text of the answer's first footer.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Public Class Verifier4_1_1

    Inherits Zalrovan.Mos.Mos2016.Core.AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlides As Presentation.Slides = Me.WorkDocument.Slides
        Dim answerSlides As Presentation.Slides = Me.AnswerDocument.Slides

        If workSlides.Count <> answerSlides.Count Then
            Return False
        End If

        For i As Integer = 0 To workSlides.Count - 1
            '他のプレースホルダーが変化していない場合を考慮
            If workSlides(i).ShapeTree.FirstOrDefault(Function(s) s.PlaceHolderType = DocumentFormat.OpenXml.Presentation.PlaceholderValues.SlideNumber) IsNot Nothing Then
                Return False
            End If

            Dim workShapeList As IEnumerable(Of Presentation.Shape) = workSlides(i).ShapeTree.GetByPlaceHolderType(DocumentFormat.OpenXml.Presentation.PlaceholderValues.Footer)
            If workShapeList.Count = 0 Then
                Return False
            End If
            Dim answerShapeList As IEnumerable(Of Presentation.Shape) = answerSlides(i).ShapeTree.GetByPlaceHolderType(DocumentFormat.OpenXml.Presentation.PlaceholderValues.Footer)

            Dim workShape As Presentation.Shape = workShapeList.FirstOrDefault()
            If workShape.TextBody Is Nothing Then
                Return False
            End If
            If workShape.TextBody.Paragraphs Is Nothing Then
                Return False
            End If
            ' Exactly one paragraph is required; a footer with no paragraphs and a two-line footer
            ' both fail.
            If workShape.TextBody.Paragraphs.Count <> 1 Then
                Return False
            End If

            Dim answerShape As Presentation.Shape = answerShapeList.FirstOrDefault()

            Dim workParagraph As Drawing.Paragraph = workShape.TextBody.Paragraphs.FirstOrDefault()
            Dim answerParagraph As Drawing.Paragraph = answerShape.TextBody.Paragraphs.FirstOrDefault()

            ' Footer counts must agree too, but only the first footer on each side is compared by
            ' text.
            If workShapeList.Count <> answerShapeList.Count Then
                Return False
            End If

            ' Text is compared with ordinal String.Equals, so case and spacing must match exactly.
            If Not workParagraph.Text.Equals(answerParagraph.Text) Then
                Return False
            End If

        Next

        Return True

    End Function

End Class
