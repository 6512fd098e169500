Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports P = DocumentFormat.OpenXml.Presentation

Public Class Verifier2_6_3
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Compares the work file's section data with the answer file's through IsSameSectionList,
    ''' after making sure the work presentation has at least one presentation extension.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        If Me.WorkDocument.Presentation.ExtensionList Is Nothing Then
            Return False
        End If
        ' Only the first presentation extension of each file is compared. IsSameSectionList
        ' decides which of its contents must match.
        Dim sUse = Me.WorkDocument.Presentation.ExtensionList.Elements(Of P.PresentationExtension)()
        ' An extension list that holds no presentation extensions fails before any comparison.
        If sUse.Count = 0 Then
            Return False
        End If
        Dim workPresentationExtension = sUse.FirstOrDefault()
        ' Precondition: the answer file has an extension list. Unlike the work side, it is not
        ' checked for Nothing.
        Dim answerPresentationExtension = Me.AnswerDocument.Presentation.ExtensionList.Elements(Of P.PresentationExtension)().FirstOrDefault()

        ' The comparison result alone decides the task.
        If Not Me.IsSameSectionList(workPresentationExtension, answerPresentationExtension, Nothing) Then
            Return False
        End If

        Return True
    End Function

End Class
