' Passes only when the work presentation has show properties with no UseTimings attribute at all;
' the attribute's presence fails even when its value is true, and the answer presentation is never
' consulted.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports DocumentFormat.OpenXml.Presentation

Public Class Verifier2_5_3
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim workPresentationProperties = WorkDocument.Presentation.PresentationProperties

        If workPresentationProperties Is Nothing Then
            Return False
        End If

        Dim workShowProperties = workPresentationProperties.ShowProperties

        If workShowProperties Is Nothing Then
            Return False
        End If
        If workShowProperties.Source.UseTimings IsNot Nothing Then
            Return False
        End If
        Return True
    End Function
End Class
