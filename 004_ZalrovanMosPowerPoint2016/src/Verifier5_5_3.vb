' Reads the work presentation's show properties directly; the answer document is not consulted. It
' requires a browse-slide-mode element and a slide range from exactly 1 to 7.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier5_5_3
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        '全てのスライドを発表スライドとしてお手持ちの機器で表示するに設定

        Dim workShowProperties = WorkDocument.Presentation.PresentationProperties.ShowProperties
        If workShowProperties Is Nothing Then
            Return False
        End If

        ' Only the presence of the element is tested; its attributes are not read.
        If workShowProperties.Source.Elements(Of DocumentFormat.OpenXml.Presentation.BrowseSlideMode).FirstOrDefault() Is Nothing Then
            Return False
        End If

        Dim slideRange = workShowProperties.Source.Elements(Of DocumentFormat.OpenXml.Presentation.SlideRange).FirstOrDefault()
        If slideRange Is Nothing Then
            Return False
        End If
        ' Both ends must match exactly, so a range of 1–6 or 2–7 fails.
        If slideRange.Start.Value <> 1 Then
            Return False
        End If
        If slideRange.End.Value <> 7 Then
            Return False
        End If

        Return True

        'can't verify
        'BrowseMode,SlidesShowAll
    End Function

End Class
