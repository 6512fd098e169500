' Checks a printing task in two ways that apply the same rules. VerifyInner reads the print
' options from WorkOfficeManager.LastStatus, while VerifyRealInner takes the status recorded for
' the current project in TestManager's current test content and logs each step. Both require
' notes-page output, two copies and Collate set to msoFalse. They then require exactly one handout
' master in the work file whose shapes match the answer's first handout master in count and, index
' by index, in Rectangle. Each check returns False on the first mismatch, so later checks run only
' after earlier ones pass.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint16Manager
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPointEnumConst

''' <summary>
'''ジョブ1.3.6の検証を行います。
''' </summary>
Public Class Verifier1_3_6
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 以下を確認する
    ''' ・ノート
    ''' ・2部
    ''' ・ページ単位印刷
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        ' 出力オプション：ノート
        If Not Me.WorkOfficeManager.LastStatus.PrintOptions.OutputType = PpPrintOutputType.ppPrintOutputNotesPages Then
            Return False
        End If

        ' 部数 : 2
        If Not Me.WorkOfficeManager.LastStatus.PrintOptions.NumberOfCopies = 2 Then
            Return False
        End If

        ' ページ単位印刷
        If Not Me.WorkOfficeManager.LastStatus.PrintOptions.Collate = MsoTriState.msoFalse Then
            Return False
        End If

        '作業対象ファイルのHandoutMasterを取得
        Dim handoutMastersWork As IEnumerable(Of HandoutMaster) = WorkDocument.HandoutMasters

        ' A count other than one fails before any shape is read, which also ensures FirstOrDefault
        ' below returns an actual master.
        If Not handoutMastersWork.Count() = 1 Then
            Return False
        End If

        Dim handoutMasterWork As HandoutMaster = handoutMastersWork.FirstOrDefault()

        '正解ファイルのHandoutMasterを取得
        Dim handoutMastersAnswer As IEnumerable(Of HandoutMaster) = AnswerDocument.HandoutMasters

        ' The answer file's first handout master serves as the reference; its count is not
        ' checked.
        Dim handoutMasterAnswer As HandoutMaster = handoutMastersAnswer.FirstOrDefault()

        ' プレースホルダーの位置比較.
        ' プレースホルダーの位置比較では、異なるファイル間となるため、サイズでの比較となる.
        Dim workShapes As Shape() = (handoutMasterWork.CommonSlideData.ShapeTree).ToArray()
        ' Shapes are paired by their order in the shape tree, so the same placeholders in a
        ' different order fail even with equal rectangles.
        Dim answerShapes As Shape() = (handoutMasterAnswer.CommonSlideData.ShapeTree).ToArray()

        If Not workShapes.Length = answerShapes.Length Then
            Return False
        End If

        For index = 0 To workShapes.Length - 1

            Dim workShape As Shape = workShapes(index)
            Dim answerShape As Shape = answerShapes(index)

            ' A work shape with no Rectangle fails outright rather than being compared.
            If Object.Equals(workShape.Rectangle, Nothing) Then
                Return False
            End If

            If Not workShape.Rectangle.Equals(answerShape.Rectangle) Then
                Return False
            End If

        Next

        Return True

    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        ' Looks the status up in the current test content's LastStatuses by this task's ProjectRow
        ' instead of reading WorkOfficeManager.
        Dim r As RealTestContent = TestManager.Instance.CurrentTestContent
        ' 最終ジョブ時のプリンタステータス
        Dim printerStatus As PowerPoint16Status = r.LastStatuses(TaskRow.ProjectRow)
        ' Each log entry carries a numbered step tag and the Boolean result of the check that
        ' follows, concatenated as text, so a failing run shows in the log which step was last
        ' reached.
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "1_3_6-1 最終プリンタ状況取得：" & (printerStatus IsNot Nothing), TraceEventType.Information)

        ' A missing recorded status for the project fails the job; every later check dereferences
        ' printerStatus.
        If printerStatus Is Nothing Then
            Return False
        End If

        ' 出力オプション：ノート
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "1_3_6-2 ノート判定：" & (printerStatus.PrintOptions.OutputType = PpPrintOutputType.ppPrintOutputNotesPages), TraceEventType.Information)
        If Not printerStatus.PrintOptions.OutputType = PpPrintOutputType.ppPrintOutputNotesPages Then
            Return False
        End If

        ' 部数 : 2
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "1_3_6-3 部数判定：" & (printerStatus.PrintOptions.NumberOfCopies = 2), TraceEventType.Information)
        If Not printerStatus.PrintOptions.NumberOfCopies = 2 Then
            Return False
        End If

        ' ページ単位印刷
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "1_3_6-4 ページ単位判定：" & (printerStatus.PrintOptions.Collate = MsoTriState.msoFalse), TraceEventType.Information)
        If Not printerStatus.PrintOptions.Collate = MsoTriState.msoFalse Then
            Return False
        End If

        '作業対象ファイルのHandoutMasterを取得
        Dim handoutMastersWork As IEnumerable(Of HandoutMaster) = WorkDocument.HandoutMasters
        ' The log evaluates the count separately from the check below, so the sequence is counted
        ' twice.
        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "1_3_6-5 HandoutMasters数：" & (handoutMastersWork.Count() = 1), TraceEventType.Information)

        If Not handoutMastersWork.Count() = 1 Then
            Return False
        End If

        Dim handoutMasterWork As HandoutMaster = handoutMastersWork.FirstOrDefault()

        '正解ファイルのHandoutMasterを取得
        Dim handoutMastersAnswer As IEnumerable(Of HandoutMaster) = AnswerDocument.HandoutMasters

        Dim handoutMasterAnswer As HandoutMaster = handoutMastersAnswer.FirstOrDefault()

        ' プレースホルダーの位置比較.
        ' プレースホルダーの位置比較では、異なるファイル間となるため、サイズでの比較となる.
        Dim workShapes As Shape() = (handoutMasterWork.CommonSlideData.ShapeTree).ToArray()
        Dim answerShapes As Shape() = (handoutMasterAnswer.CommonSlideData.ShapeTree).ToArray()

        LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "1_3_6-6 ShapeList数：" & (workShapes.Length = answerShapes.Length), TraceEventType.Information)
        If Not workShapes.Length = answerShapes.Length Then
            Return False
        End If

        For index = 0 To workShapes.Length - 1

            Dim workShape As Shape = workShapes(index)
            Dim answerShape As Shape = answerShapes(index)

            If Object.Equals(workShape.Rectangle, Nothing) Then
                Return False
            End If
            ' This log call reads the Rectangle only after the Nothing check above, so it is never
            ' reached with a missing work rectangle.
            LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "1_3_6-7 Rectangle判定：" & workShape.Rectangle.Equals(answerShape.Rectangle), TraceEventType.Information)

            If Not workShape.Rectangle.Equals(answerShape.Rectangle) Then
                Return False
            End If

        Next

        ' Reached only when all printer settings and every handout shape match.
        Return True

    End Function

End Class
