' Checks that the work presentation has a presentation extension and passes the first one from
' each side to IsSameSectionList; a missing or empty extension list fails the check.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier5_1_6
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        If WorkDocument.Presentation.ExtensionList Is Nothing Then
            Return False
        End If

        Dim workPresentationExtension = WorkDocument.Presentation.ExtensionList.Elements(Of DocumentFormat.OpenXml.Presentation.PresentationExtension)()
        If workPresentationExtension.Count = 0 Then
            Return False
        End If

        ' Only the first PresentationExtension on each side is compared.
        Dim workSectionListExtension = workPresentationExtension.FirstOrDefault()
        Dim answersectionListExtension = AnswerDocument.Presentation.ExtensionList.Elements(Of DocumentFormat.OpenXml.Presentation.PresentationExtension)().FirstOrDefault()

        If IsSameSectionList(workSectionListExtension, answersectionListExtension, Nothing) = False Then
            Return False
        End If

        Return True

    End Function

End Class
