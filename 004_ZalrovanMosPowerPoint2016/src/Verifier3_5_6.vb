' Checks the last recorded print settings: exactly 5 copies, comments not printed, and collated
' output. VerifyInner reads them from WorkOfficeManager.LastStatus. VerifyRealInner reads a
' PowerPoint16Status stored in the current test content under the task's project row. Both apply
' the same three tests.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint16Manager
Imports Office = Microsoft.Office.Core

''' <summary>3-5-6 印刷部数が5部、コメントの印刷＝しない、配置＝部単位で印刷されている。</summary>
Public Class Verifier3_5_6
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        If Me.WorkOfficeManager.LastStatus.PrintOptions.NumberOfCopies <> 5 Then
            Return False
        ElseIf Me.WorkOfficeManager.LastStatus.PrintOptions.PrintComments <> Office.MsoTriState.msoFalse Then
            Return False
        ElseIf Me.WorkOfficeManager.LastStatus.PrintOptions.Collate <> MsoTriState.msoTrue Then
            Return False
        End If

        Return True

    End Function

    Protected Overrides Function VerifyRealInner() As Boolean

        ' DirectCast throws rather than returning Nothing if the current content is not a
        ' RealTestContent.
        Dim testContent = DirectCast(TestManager.Instance.CurrentTestContent, RealTestContent)
        Dim state = DirectCast(testContent.LastStatuses(Me.TaskRow.ProjectRow), PowerPoint16Status)

        ' A status that was never recorded counts as a failure.
        If state Is Nothing Then
            Return False
        ElseIf state.PrintOptions.NumberOfCopies <> 5 Then
            Return False
        ElseIf state.PrintOptions.PrintComments <> Office.MsoTriState.msoFalse Then
            Return False
        ElseIf state.PrintOptions.Collate <> MsoTriState.msoTrue Then
            Return False
        End If

        Return True
    End Function

End Class
