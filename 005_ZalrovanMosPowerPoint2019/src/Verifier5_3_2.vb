' Checks two print settings: the output type must be three-slide handouts and the color type must
' be pure black and white. VerifyInner reads them from the working office manager's last status.
' VerifyRealInner reads the status stored for the task's project in the current real test content,
' and logs each condition before testing it.
Imports Zalrovan.Mos.Mos2016.Core
Imports System.Reflection

Public Class Verifier5_3_2
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        If WorkOfficeManager.LastStatus.PrintOptions.OutputType <> PowerPoint16Manager.PpPrintOutputType.ppPrintOutputThreeSlideHandouts Then Return False
        If WorkOfficeManager.LastStatus.PrintOptions.PrintColorType <> PowerPoint16Manager.PpPrintColorType.ppPrintPureBlackAndWhite Then Return False

        Return True

    End Function

    ''' <summary>
    ''' 実環境検証
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyRealInner() As Boolean

        ' DirectCast raises InvalidCastException if the current test content is not a
        ' RealTestContent.
        Dim realContent As RealTestContent = DirectCast(TestManager.Instance.CurrentTestContent, RealTestContent)
        Dim prnStatus As PowerPoint16Manager.PowerPoint16Status = DirectCast(realContent.LastStatuses(TaskRow.ProjectRow), PowerPoint16Manager.PowerPoint16Status)

        ' The log entry is written before the null check, so a missing status is logged as False
        ' and then rejected.
        LogUtility.WriteEntry(MethodBase.GetCurrentMethod, "5_3_2-1 最終プリンタ状況取得：" & (Not prnStatus Is Nothing), TraceEventType.Information)
        If prnStatus Is Nothing Then Return False

        ' Each log line records the same condition that the next line tests, so the log shows
        ' which numbered step failed.
        LogUtility.WriteEntry(MethodBase.GetCurrentMethod, "5_3_2-2 3スライド判定：" & (prnStatus.PrintOptions.OutputType = PowerPoint16Manager.PpPrintOutputType.ppPrintOutputThreeSlideHandouts), TraceEventType.Information)
        If prnStatus.PrintOptions.OutputType <> PowerPoint16Manager.PpPrintOutputType.ppPrintOutputThreeSlideHandouts Then Return False

        LogUtility.WriteEntry(MethodBase.GetCurrentMethod, "5_3_2-3 単純白黒：" & (prnStatus.PrintOptions.PrintColorType = PowerPoint16Manager.PpPrintColorType.ppPrintPureBlackAndWhite), TraceEventType.Information)
        If prnStatus.PrintOptions.PrintColorType <> PowerPoint16Manager.PpPrintColorType.ppPrintPureBlackAndWhite Then Return False

        Return True

    End Function

End Class
