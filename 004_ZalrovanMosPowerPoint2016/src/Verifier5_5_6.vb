' Checks the recorded print settings of the work session, not the document. It requires exactly
' five copies, two-slide handouts as the output type and collation turned on. VerifyInner reads
' WorkOfficeManager.LastStatus. VerifyRealInner reads the status stored for this task's project
' row in the current RealTestContent and fails if that is Nothing.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier5_5_6
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        '5部印刷
        '1部ずつ印刷

        Dim workLastStatus = WorkOfficeManager.LastStatus
        ' An empty Then lets a match fall through to the next check, so 4 or 6 copies return
        ' False.
        If workLastStatus.PrintOptions.NumberOfCopies = 5 Then
        Else
            Return False
        End If
        ' Any other output type fails, including one-slide or three-slide handouts.
        If workLastStatus.PrintOptions.OutputType = Mos2016.Core.PowerPoint16Manager.PpPrintOutputType.ppPrintOutputTwoSlideHandouts Then
        Else
            Return False
        End If

        ' Collation must be exactly msoTrue.
        If workLastStatus.PrintOptions.Collate = Mos2016.Core.PowerPoint16Manager.MsoTriState.msoTrue Then
        Else
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Same three checks as VerifyInner, against the status kept per project row.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        '5部印刷
        '1部ずつ印刷

        Dim realTestContent = DirectCast(TestManager.Instance.CurrentTestContent, RealTestContent)
        Dim workLastStatus = DirectCast(realTestContent.LastStatuses(TaskRow.ProjectRow), PowerPoint16Manager.PowerPoint16Status)

        If workLastStatus Is Nothing Then
            Return False
        End If

        If workLastStatus.PrintOptions.NumberOfCopies = 5 Then
        Else
            Return False
        End If
        If workLastStatus.PrintOptions.OutputType = Mos2016.Core.PowerPoint16Manager.PpPrintOutputType.ppPrintOutputTwoSlideHandouts Then
        Else
            Return False
        End If

        If workLastStatus.PrintOptions.Collate = Mos2016.Core.PowerPoint16Manager.MsoTriState.msoTrue Then
        Else
            Return False
        End If


        Return True
    End Function

End Class
