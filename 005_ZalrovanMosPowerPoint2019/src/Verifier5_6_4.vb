' Checks the work presentation's section list. It requires at least one presentation extension,
' then compares the first extension of the work and the answer document through IsSameSectionList.
Imports System.Linq
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' 5.6.4 セクションを展開する
''' </summary>
Public Class Verifier5_6_4
    Inherits AbstractPresentationDocumentVerifier
    Protected Overrides Function VerifyInner() As Boolean

        ' Without an extension list the presentation has no section data, so the check fails at
        ' once.
        If WorkDocument.Presentation.ExtensionList Is Nothing Then
            Return False
        End If

        'セクション一覧の指定がある
        Dim workExtensions = WorkDocument.Presentation.ExtensionList.Elements(Of PresentationExtension)()
        If workExtensions.Count = 0 Then
            Return False
        End If

        ' Only the first extension of each document is compared; later extensions are ignored.
        Dim workPresentationExtension As PresentationExtension = workExtensions.FirstOrDefault
        Dim answerPresentationExtension As PresentationExtension = AnswerDocument.Presentation.ExtensionList.Elements(Of PresentationExtension).FirstOrDefault

        If Not IsSameSectionList(workPresentationExtension, answerPresentationExtension, Nothing) Then
            Return False
        End If

        Return True
    End Function
End Class
