' Requires every slide titled in SlideTitles to exist and be hidden, while every other slide with
' a title or centered title must stay shown; slides with neither are not checked.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier4_5_3
    Inherits AbstractPresentationDocumentVerifier

    Private Shared ReadOnly Property SlideTitles As New List (Of String ) From
    {
            "事業計画の主旨"
        }
    Protected Overrides Function VerifyInner() As Boolean
        ' A missing listed slide fails at once, before any visibility is looked at.
        For Each slideTitle As String In SlideTitles
            Dim slide As PowerPoint2016Wrapper.Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(slideTitle)
            If slide Is Nothing Then Return False
        Next
        For Each slide In WorkDocument.Slides
            'スライドに指定タイトルが存在する場合はタイトル、なければ中央タイトルをチェックする
            If Not slide.SlideTitle Is Nothing Then
                If SlideTitles.Contains(slide.SlideTitle) Then
                    If slide.Show Then Return False
                Else
                    If Not slide.Show Then Return False
                End If
                Continue For
            End If
            ' Reached only when the slide has no SlideTitle; the centered title then decides which
            ' rule applies.
            If Not slide.CenteredTitle Is Nothing Then
                If SlideTitles.Contains(slide.CenteredTitle) Then
                    If slide.Show Then Return False
                Else
                    If Not slide.Show Then Return False
                End If
                Continue For
            End If
        Next
        Return True
    End Function
End Class
