' Passes only when three things hold. The slide titled MeanSlideTitle exists. The slide just
' before it is titled MeanBeforeSlideTitle. The slide before that has MeanSlideCenterdTitle as its
' centered title.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier1_1_1
  Inherits AbstractPresentationDocumentVerifier

  Private Const MeanSlideTitle As String = "人気の観光スポットBest5"
  Private Const MeanBeforeSlideTitle As String = "京都について"
  Private Const MeanSlideCenterdTitle As String = "京都のご案内"

  Protected Overrides Function VerifyInner() As Boolean
    Dim slide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
    If slide Is Nothing Then
      Return False
    End If

    ' スライド移動を確認
    Dim slideIndex As Integer = Me.WorkDocument.Slides.IndexOf(slide)
    ' The index guards stop the lookups from going past the start of the list, so a target slide
    ' too near the front fails.
    Dim beforeSlide As Slide = If(slideIndex >= 1, Me.WorkDocument.Slides(slideIndex - 1), Nothing)
    If beforeSlide Is Nothing Then
      Return False
    ElseIf Not beforeSlide.SlideTitle.Equals(MeanBeforeSlideTitle) Then
      Return False
    End If


    Dim beforeBeforeSlide As Slide = If(slideIndex >= 2, Me.WorkDocument.Slides(slideIndex - 2), Nothing)
    If beforeBeforeSlide Is Nothing Then
      Return False
    ElseIf Not beforeBeforeSlide.CenteredTitle.Equals(MeanSlideCenterdTitle) Then
      Return False
    End If

    Return True
  End Function

End Class
