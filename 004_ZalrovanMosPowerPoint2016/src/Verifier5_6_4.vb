' Checks that the work presentation prints notes pages and that its notes master shapes have the
' same rectangles as the answer's. VerifyInner reads the print setting from the work Office
' manager's last status. VerifyRealInner reads it from the status stored for the current project
' in the running test content. Both then call IsSameNoteMaster, which compares shapes pair by pair
' in tree order.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' 項目「5.6.4」の検証作業を担当するクラスです。
''' </summary>
Public Class Verifier5_6_4
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 本項目専用の検証処理を実装します。
    ''' </summary>
    ''' <returns>検証結果に問題がなければtrue、そうでなければfalse</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '印刷設定　ノートページ
        Dim WorkLastStatusPrintOption As PowerPoint16Manager.PrintOptions = WorkOfficeManager.LastStatus.PrintOptions
        ' Any output type other than notes pages fails before the notes master is compared.
        If Not WorkLastStatusPrintOption.OutputType = PowerPoint16Manager.PpPrintOutputType.ppPrintOutputNotesPages Then Return False

        'ノートマスタ全スライド共通の変更（プレースホルダのサイズ）
        If Not IsSameNoteMaster() Then Return False


        Return True
    End Function


    ''' <summary>
    ''' 「5.6.4」専用の拡張検証を実装します。
    ''' </summary>
    ''' <returns>検証結果に問題がなければtrue、そうでなければfalse</returns>
    Protected Overrides Function VerifyRealInner() As Boolean
        ' The status is looked up by the task's project row in LastStatuses of the current test
        ' content; when no status is stored, the check fails.
        Dim RealTestContent As RealTestContent = CType(TestManager.Instance.CurrentTestContent, RealTestContent)
        Dim status = CType(RealTestContent.LastStatuses(TaskRow.ProjectRow), PowerPoint16Manager.PowerPoint16Status)

        If status Is Nothing Then
            Return False
        End If

        '印刷設定　ノートページ
        If (Not status.PrintOptions.OutputType = PowerPoint16Manager.PpPrintOutputType.ppPrintOutputNotesPages) Then Return False

        'ノートマスタ全スライド共通の変更（プレースホルダのサイズ）
        If Not IsSameNoteMaster() Then Return False

        Return True

    End Function

    ''' <summary>
    ''' ノートマスタの同一判定を行う
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSameNoteMaster() As Boolean

        ' A work document without a notes master fails; the answer's notes master and shape tree
        ' are read without a check.
        Dim workNotesMaster As NotesMaster = WorkDocument.NotesMaster
        If workNotesMaster Is Nothing Then Return False
        Dim answerNotesMaster As NotesMaster = AnswerDocument.NotesMaster

        'ShapeTree
        Dim workShapes As List(Of Shape) = workNotesMaster.CommonSlideData.ShapeTree
        Dim answerShapes As List(Of Shape) = answerNotesMaster.CommonSlideData.ShapeTree

        ' The shape trees must have equal counts because shapes are paired by index, so both
        ' masters must list their placeholders in the same order.
        If Not workShapes.Count = answerShapes.Count Then Return False

        For i = 0 To workShapes.Count - 1
            Dim workShape As Shape = workShapes(i)
            Dim answerShape As Shape = answerShapes(i)

            'サイズ
            If Object.Equals(workShape.Rectangle, Nothing) Then Return False
            ' A work shape without a rectangle fails; otherwise Equals on the rectangles decides,
            ' so a placeholder resized only on the work side no longer matches.
            If Not workShape.Rectangle.Equals(answerShape.Rectangle) Then Return False

        Next

        ' Also True for two empty shape trees, since the loop then runs zero times.
        Return True
    End Function

End Class
