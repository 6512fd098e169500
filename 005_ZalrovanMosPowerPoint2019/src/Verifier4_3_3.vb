' Checks recorded PowerPoint print settings rather than document content: the output type must be
' one-slide handouts, the section index must be 1 and the range type must be ppPrintAll.
' VerifyInner reads these from the work manager's last status. VerifyRealInner reads them from the
' status stored for the current task's project in the running real test, and logs each outcome
' before applying its check. Both return False at the first mismatch.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_3_3
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim wPrintOptions As PowerPoint16Manager.PrintOptions = Me.WorkOfficeManager.LastStatus.PrintOptions
        '出力タイプが一致しない場合
        If wPrintOptions.OutputType <> PowerPoint16Manager.PpPrintOutputType.ppPrintOutputOneSlideHandouts Then
            Return False
        End If

        '範囲の設定を【４-5】で指定したセクションに設定する
        If wPrintOptions.sectionIndex <> 1 Then
            Return False
        End If

        '範囲をすべてに設定しない
        If wPrintOptions.RangeType <> PowerPoint16Manager.PpPrintRangeType.ppPrintAll Then
            Return False
        End If

        Return True
    End Function
    Protected Overrides Function VerifyRealInner() As Boolean
        ' DirectCast throws InvalidCastException, rather than returning False, when the current
        ' test content is not a RealTestContent.
        Dim rtc = DirectCast(TestManager.Instance.CurrentTestContent, RealTestContent)
        Dim wPPWStatus As PowerPoint16Manager.PowerPoint16Status = rtc.LastStatuses(Me.TaskRow.ProjectRow)

        ' Each log entry records the Boolean result of the check that follows it, so a trace shows
        ' which step ended verification.
        LogUtility.WriteEntry(System.Reflection.MethodInfo.GetCurrentMethod(), "4_3_3-1 最終プリンタ状況取得：" & (wPPWStatus Is Nothing = False), TraceEventType.Information)

        ' A missing status for this project fails before any print option is read.
        If wPPWStatus Is Nothing Then
            Return False
        End If

        LogUtility.WriteEntry(System.Reflection.MethodInfo.GetCurrentMethod(), "4_3_3-2 出力タイプの確認取得：" & (wPPWStatus.PrintOptions.OutputType = PowerPoint16Manager.PpPrintOutputType.ppPrintOutputOneSlideHandouts), TraceEventType.Information)
        '出力タイプが一致しない場合
        If wPPWStatus.PrintOptions.OutputType <> PowerPoint16Manager.PpPrintOutputType.ppPrintOutputOneSlideHandouts Then
            Return False
        End If

        LogUtility.WriteEntry(System.Reflection.MethodInfo.GetCurrentMethod(), "4_3_3-3 印刷セクションの確認取得：" & (wPPWStatus.PrintOptions.sectionIndex = 1), TraceEventType.Information)
        '範囲の設定を【４-5】で指定したセクションに設定する
        If wPPWStatus.PrintOptions.sectionIndex <> 1 Then
            Return False
        End If
        LogUtility.WriteEntry(System.Reflection.MethodInfo.GetCurrentMethod(), "4_3_3-4 印刷範囲タイプの確認取得：" & (wPPWStatus.PrintOptions.RangeType = PowerPoint16Manager.PpPrintRangeType.ppPrintAll), TraceEventType.Information)
        '範囲をすべてに設定しない
        If wPPWStatus.PrintOptions.RangeType <> PowerPoint16Manager.PpPrintRangeType.ppPrintAll Then
            Return False
        End If

        Return True
    End Function
End Class
