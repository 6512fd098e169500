' Checks a recorded PowerPoint print setup and passes only when it prints slides 5 and 7 on their
' own, with two copies. Both functions run the same checks on different sources. VerifyInner reads
' the status from WorkOfficeManager.LastStatus. VerifyRealInner reads it from the current
' RealTestContent, keyed by this task's project row.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint16Manager

Public Class Verifier2_5_6
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' Exactly two ranges are required, so any extra range fails even when slides 5 and 7 are
        ' both present.
        If WorkOfficeManager.LastStatus.PrintOptions.PrintRanges.Count <> 2 Then
            Return False
        End If
        ' 印刷範囲
        Dim hasFive As Boolean = False
        Dim hasSeven As Boolean = False
        For Each sectionPrintRange In WorkOfficeManager.LastStatus.PrintOptions.PrintRanges
            ' 同じかどうか
            If sectionPrintRange.Start <> sectionPrintRange.[End] Then
                Return False
            End If
            ' A range must cover a single slide, numbered 5 or 7.
            If sectionPrintRange.[Start] <> 5 AndAlso sectionPrintRange.[Start] <> 7 Then
                Return False
            End If
            If sectionPrintRange.[Start] = 5 Then hasFive = True
            If sectionPrintRange.[Start] = 7 Then hasSeven = True
        Next
        ' Both flags are needed because ranges 5-5 and 5-5 pass the count and per-range checks but
        ' leave hasSeven False.
        If Not (hasFive AndAlso hasSeven) Then
            Return False
        End If
        ' 部数エラーのとき
        If WorkOfficeManager.LastStatus.PrintOptions.NumberOfCopies <> 2 Then
            Return False
        End If

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        Dim currentContent As RealTestContent = DirectCast(TestManager.Instance.CurrentTestContent, RealTestContent)   '現在のテストコンテンツを取得します。
        ' If no status is found for the project row, the check fails below.
        Dim status As PowerPoint16Status = DirectCast(currentContent.LastStatuses(MyBase.TaskRow.ProjectRow), PowerPoint16Status)
        'statusがあるか確認
        If status Is Nothing Then
            Return False
        End If

        ' Same rules as VerifyInner, applied to this status.
        If status.PrintOptions.PrintRanges.Count <> 2 Then
            Return False
        End If
        ' 印刷範囲
        Dim hasFive As Boolean = False
        Dim hasSeven As Boolean = False
        For Each sectionPrintRange In status.PrintOptions.PrintRanges
            ' 同じかどうか
            If sectionPrintRange.Start <> sectionPrintRange.[End] Then
                Return False
            End If
            If sectionPrintRange.[Start] <> 5 AndAlso sectionPrintRange.[Start] <> 7 Then
                Return False
            End If
            If sectionPrintRange.[Start] = 5 Then hasFive = True
            If sectionPrintRange.[Start] = 7 Then hasSeven = True
        Next
        If Not (hasFive AndAlso hasSeven) Then
            Return False
        End If
        ' 部数エラーのとき
        If status.PrintOptions.NumberOfCopies <> 2 Then
            Return False
        End If


        Return True
    End Function

End Class
