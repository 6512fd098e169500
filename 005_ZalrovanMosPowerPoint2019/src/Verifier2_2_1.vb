' Checks the header and footer settings using only the work document. The slide found by its
' centered title must show neither a slide number nor a footer. Every other slide must show both,
' and the footer must hold exactly one paragraph equal to the footer constant.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier2_2_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 中央揃えのタイトルがある
    ''' </summary>
    Private Const MeanSlideTitle As String = "健康診断・再検査受診について"

    ''' <summary>
    ''' Expected footer text. It is compared with Equals, so any difference in characters or spacing
    ''' fails.
    ''' </summary>
    Private Const MeanFooterText As String = "総務部_3月"

    Protected Overrides Function VerifyInner() As Boolean

        Dim slides As Slides = WorkDocument.Slides

        ' Selects the one slide that gets the inverted rule. Every other slide must carry a slide
        ' number and the footer.
        Dim meanSlide As Slide = Me.WorkDocument.Slides.GetByCenteredTitle(MeanSlideTitle)
        Dim footerShapes As IEnumerable(Of Shape) = Nothing
        Dim footerShape As Shape = Nothing

        For i As Int32 = 0 To slides.Count - 1

            'スライド番号プレースホルダーではなくフッタープレースホルダーが得られる
            footerShapes = slides(i).ShapeTree.GetByPlaceHolderType(DocumentFormat.OpenXml.Presentation.PlaceholderValues.Footer)

            ' The centered-title slide must have every header and footer element turned off.
            If slides(i).Equals(meanSlide) Then

                ' Any slide-number placeholder on this slide fails the check.
                If slides(i).ShapeTree.FirstOrDefault(Function(s) s.PlaceHolderType = DocumentFormat.OpenXml.Presentation.PlaceholderValues.SlideNumber) IsNot Nothing Then
                    Return False
                End If

                'ヘッダー/フッターダイアログボックスでチェックボックスがすべて空になっている
                If footerShapes.Count <> 0 Then
                    Return False
                End If

            Else

                ' Every other slide needs a slide-number placeholder.
                If slides(i).ShapeTree.FirstOrDefault(Function(s) s.PlaceHolderType = DocumentFormat.OpenXml.Presentation.PlaceholderValues.SlideNumber) Is Nothing Then
                    Return False
                End If

                If footerShapes.Count = 0 Then
                    Return False
                End If
                ' When several footer placeholders exist, only the first is checked.
                footerShape = footerShapes.FirstOrDefault()

                If footerShape.TextBody Is Nothing Then
                    Return False
                End If

                If footerShape.TextBody.Paragraphs Is Nothing Then
                    Return False
                End If

                ' The footer must have exactly one paragraph. Text split over two paragraphs fails
                ' even if the pieces joined would match.
                If Not footerShape.TextBody.Paragraphs.Count = 1 Then
                    Return False
                End If

                If Not MeanFooterText.Equals(footerShape.TextBody.Paragraphs.FirstOrDefault.Text) Then
                    Return False
                End If

            End If

        Next

        ' Reached only after every slide has passed its rule.
        Return True

    End Function


End Class
