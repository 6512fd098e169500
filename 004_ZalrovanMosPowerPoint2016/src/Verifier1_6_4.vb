' Checks the print settings recorded in the last PowerPoint status: the output must be slides, and
' every print range must cover exactly slide 3 or slide 6. VerifyInner reads the status from
' WorkOfficeManager. VerifyRealInner looks it up for the task's project in the current real test
' content. Both apply the same rule.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint16Manager

' ''' <summary>
''' 「次のスライドに続く」に設定した3と「録音」に設定した6だけを印刷する。
''' </summary>
Public Class Verifier1_6_4
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 作成者テストで実行する検定処理
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean


        Dim lastStatus As PowerPoint16Status = WorkOfficeManager.LastStatus

        If lastStatus.PrintOptions.OutputType <> PpPrintOutputType.ppPrintOutputSlides Then
            Return False
        End If

        ' The ranges are counted because the loop alone cannot tell an empty range list from a
        ' passing one; for example, ranges 3–3 and 6–6 pass, while 3–6 fails because End differs
        ' from Start.
        Dim rangeCount As Integer = 0
        For Each targetPrintRange In lastStatus.PrintOptions.PrintRanges
            ' Every range must be exactly slide 3 or slide 6, and at least one range is
            ' required.
            If ((targetPrintRange.Start <> 3) AndAlso (targetPrintRange.Start <> 6)) OrElse (targetPrintRange.End <> targetPrintRange.Start) Then
                Return False
            End If
            rangeCount += 1
        Next

        If rangeCount = 0 Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' 実処理で実行する検定処理
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean

        Dim currentContent = DirectCast(TestManager.Instance.CurrentTestContent, RealTestContent)
        ' DirectCast throws if the current content is not a RealTestContent; statuses are keyed by
        ' the task's project row.
        Dim lastStatus As PowerPoint16Status = DirectCast(currentContent.LastStatuses(Me.TaskRow.ProjectRow), PowerPoint16Status)

        If lastStatus Is Nothing Then
            Return False
        End If

        If lastStatus.PrintOptions.OutputType <> PpPrintOutputType.ppPrintOutputSlides Then
            Return False
        End If

        ' An empty range list is rejected here, before the loop, in place of counting.
        If lastStatus.PrintOptions.PrintRanges.Count = 0 Then
            Return False
        End If

        For Each targetPrintRange In lastStatus.PrintOptions.PrintRanges
            If ((targetPrintRange.Start <> 3) AndAlso (targetPrintRange.Start <> 6)) OrElse (targetPrintRange.End <> targetPrintRange.Start) Then
                Return False
            End If
        Next

        Return True

    End Function

End Class
