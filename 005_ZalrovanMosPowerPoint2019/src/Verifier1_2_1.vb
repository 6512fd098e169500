' Judges the task by the print settings recorded from the PowerPoint session, not by the saved
' file. VerifyInner reads WorkOfficeManager.LastStatus directly. VerifyRealInner instead looks up
' the status stored for the current task's project and logs each check before deciding.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint16Manager
Imports System.Diagnostics.TraceEventType
Imports System.Reflection
''' <summary>
''' Passes only when the last recorded print settings have two-slide handouts and the grayscale
''' colour type.
''' </summary>
Public Class Verifier1_2_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 型のみ
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        '2スライド×グレースケール
        If WorkOfficeManager.LastStatus.PrintOptions.OutputType <> PpPrintOutputType.ppPrintOutputTwoSlideHandouts Then '2スライドではない
            Return False
        End If
        ' Grayscale is checked through the ppPrintBlackAndWhite colour type.
        If WorkOfficeManager.LastStatus.PrintOptions.PrintColorType <> PpPrintColorType.ppPrintBlackAndWhite Then 'グレースケールではない
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' 値
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        '2スライド×グレースケール
        Dim realContent = DirectCast(TestManager.Instance.CurrentTestContent, RealTestContent)
        ' Statuses are keyed by the task's ProjectRow, and a missing entry fails the check.
        ' DirectCast throws if the current test content is not a RealTestContent.
        Dim lastStatus = DirectCast(realContent.LastStatuses(TaskRow.ProjectRow), PowerPoint16Manager.PowerPoint16Status)
        ' Each log entry is written before its test, so the log shows which numbered step, 1_2_1-1
        ' to 1_2_1-3, produced the result.
        LogUtility.WriteEntry(MethodBase.GetCurrentMethod, "1_2_1-1 最終プリンタ状況取得：" & (lastStatus IsNot Nothing), Information)
        If lastStatus Is Nothing Then
            Return False
        End If
        LogUtility.WriteEntry(MethodBase.GetCurrentMethod, "1_2_1-2 2スライド判定：" & (lastStatus.PrintOptions.OutputType = PpPrintOutputType.ppPrintOutputTwoSlideHandouts), Information)
        If lastStatus.PrintOptions.OutputType <> PpPrintOutputType.ppPrintOutputTwoSlideHandouts Then
            Return False
        End If
        LogUtility.WriteEntry(MethodBase.GetCurrentMethod, "1_2_1-3 グレースケール判定：" & (lastStatus.PrintOptions.PrintColorType = PpPrintColorType.ppPrintBlackAndWhite), Information)
        If lastStatus.PrintOptions.PrintColorType <> PpPrintColorType.ppPrintBlackAndWhite Then
            Return False
        End If
        Return True
    End Function
End Class
