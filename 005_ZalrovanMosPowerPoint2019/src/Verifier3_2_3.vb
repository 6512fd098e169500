' Checks the worked presentation for an added title-only slide. The slide with the expected
' centered title must have no slide-number placeholder, and every other slide must have one.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
'''  3.2.3 タイトルだけのスライドを追加できる
''' </summary>
Public Class Verifier3_2_3

    Inherits AbstractPresentationDocumentVerifier


    ''' <summary>
    ''' Centered title text that picks out the added slide from the rest.
    ''' </summary>
    Const MeanSlideTitle As String = "パソコン教室のご案内"
    Protected Overrides Function VerifyInner() As Boolean

        Dim slideList As Slides = WorkDocument.Slides
        ' If no slide has this centered title, the check fails before any placeholder is examined.
        Dim meanSlide As Slide = WorkDocument.Slides.GetByCenteredTitle(MeanSlideTitle)
        If meanSlide Is Nothing Then
            Return False
        End If

        'タイトルのみスライド挿入確認
        For i = 0 To slideList.Count - 1
            '新規追加されたスライドにはスライド番号のプレースホルダーがないこと
            If slideList.Item(i).Equals(meanSlide) Then
                ' FirstOrDefault gives Nothing when no shape is a slide-number placeholder, which
                ' is the passing case for the added slide.
                Dim ph As Shape = slideList.Item(i).ShapeTree.FirstOrDefault(Function(s) s.PlaceHolderType = DocumentFormat.OpenXml.Presentation.PlaceholderValues.SlideNumber)
                If ph IsNot Nothing Then
                    Return False
                End If
            Else
                'その他のスライドには、スライド番号のプレースホルダーがあること
                Dim ph As Shape = slideList.Item(i).ShapeTree.FirstOrDefault(Function(s) s.PlaceHolderType = DocumentFormat.OpenXml.Presentation.PlaceholderValues.SlideNumber)
                ' Any other slide lacking the placeholder fails the whole check at once.
                If ph Is Nothing Then
                    Return False
                End If

            End If
        Next

        ' Reached only after the titled slide was found and every slide met its rule.
        Return True

    End Function

End Class
