' Checks the last recorded print options: output must be notes pages, two copies, and collation
' on. VerifyInner reads them from WorkOfficeManager. VerifyRealInner reads them from the status
' stored for this task's project in the current real test content.
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core

''' <summary>
'''   1.5.7 指定した部数を印刷する
''' </summary>
Public Class Verifier1_5_7
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        If Not WorkOfficeManager.LastStatus.PrintOptions.OutputType = PowerPoint16Manager.PpPrintOutputType.ppPrintOutputNotesPages Then
            Return False
        End If
        ' The copy count must be exactly 2; any other count fails.
        If Not WorkOfficeManager.LastStatus.PrintOptions.NumberOfCopies = 2 Then
            Return False
        End If
        ' Collate is a tri-state, so it must be msoTrue explicitly; msoFalse and any other state
        ' fail.
        If Not WorkOfficeManager.LastStatus.PrintOptions.Collate = PowerPoint16Manager.MsoTriState.msoTrue Then
            Return False
        End If

        Return True

    End Function

    Protected Overrides Function VerifyRealInner() As Boolean

        ' DirectCast throws if the current test content is not a RealTestContent.
        Dim realContent = DirectCast(TestManager.Instance.CurrentTestContent, RealTestContent)

        ' 最終状態の取得
        Dim lastStatus = DirectCast(realContent.LastStatuses(TaskRow.ProjectRow), PowerPoint16Manager.PowerPoint16Status)
        ' A Nothing status for this project fails rather than being treated as default print
        ' settings.
        If lastStatus Is Nothing Then
            Return False
        End If

        If Not lastStatus.PrintOptions.OutputType = PowerPoint16Manager.PpPrintOutputType.ppPrintOutputNotesPages Then
            Return False
        End If
        If Not lastStatus.PrintOptions.NumberOfCopies = 2 Then
            Return False
        End If
        If Not lastStatus.PrintOptions.Collate = PowerPoint16Manager.MsoTriState.msoTrue Then
            Return False
        End If

        Return True

    End Function

End Class
