' Checks the print settings and the handout master the candidate produced against the answer
' presentation. VerifyInner reads the print options from the work office manager's last status.
' VerifyRealInner reads them from the current real test content, keyed by this task's project row.
' Both then run the same checks and stop at the first mismatch: output type must be two-slide
' handouts, 3 copies, and collate off. The work document must then hold exactly one handout
' master, whose shapes must match the answer's first handout master in count and, position by
' position, in rectangle.
Imports System.Drawing
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint16Manager
Imports PowerPoint2016 = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Public Class Verifier4_6_4
    Inherits AbstractPresentationDocumentVerifier


    Protected Overrides Function VerifyInner() As Boolean

        ''指定先:ハンドアウトとして３ページ横に印刷する

        'プリント設定　→　ページレイアウト　1　ページ/用紙
        If (Not Me.WorkOfficeManager.LastStatus.PrintOptions.OutputType = PpPrintOutputType.ppPrintOutputTwoSlideHandouts) Then Return False

        'プリント設定　→　枚数3 部数 3部
        If (Not Me.WorkOfficeManager.LastStatus.PrintOptions.NumberOfCopies = 3) Then Return False

        'PP.8.7	プリント設定　→　部単位で印刷
        If (Not Me.WorkOfficeManager.LastStatus.PrintOptions.Collate = MsoTriState.msoFalse) Then Return False


        'まず枚数を調べて
        Dim workHandoutMasterList = Me.WorkDocument.HandoutMasters
        ' Zero or several handout masters fail here, so the FirstOrDefault below always returns a
        ' master.
        If (Not workHandoutMasterList.Count = 1) Then Return False
        Dim workHandTopMaster = workHandoutMasterList.FirstOrDefault                 '回答結果（職人）を取得。
        Dim answerHandoutMasterList = Me.AnswerDocument.HandoutMasters
        Dim answerHandoutMaster = answerHandoutMasterList.FirstOrDefault

        'シェイプ枚数を調べて
        Dim workShapeList = workHandTopMaster.CommonSlideData.ShapeTree
        Dim answerShapeList = answerHandoutMaster.CommonSlideData.ShapeTree
        ' Equal counts keep the indexed reads of answerShapeList in the loop below within range.
        If workShapeList.Count <> answerShapeList.Count Then Return False

        'シェイプの矩形が一致していることを確認する
        For i = 0 To workShapeList.Count - 1
            Dim workShape = workShapeList(i)
            Dim answerShape = answerShapeList(i)
            ' A work shape with no rectangle fails at once rather than being compared.
            If Object.Equals(workShape.Rectangle, Nothing) Then Return False
            ' Shapes are paired by index, so the same rectangles in a different tree order still
            ' fail.
            If Not workShape.Rectangle.Equals(answerShape.Rectangle) Then Return False
        Next

        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean

        Dim realContent As RealTestContent = CType(TestManager.Instance.CurrentTestContent, RealTestContent)
        ' The status is looked up by this task's project row in the real test's LastStatuses.
        Dim lastStatus As PowerPoint16Status = CType(realContent.LastStatuses(Me.TaskRow.ProjectRow), PowerPoint16Status)
        ' Without a recorded status there are no print settings to check, so the task fails.
        If lastStatus Is Nothing Then Return False

        ''指定先:ハンドアウトとして３ページ横に印刷する

        'プリント設定　→　ページレイアウト　1　ページ/用紙
        If (Not lastStatus.PrintOptions.OutputType = PpPrintOutputType.ppPrintOutputTwoSlideHandouts) Then Return False

        'プリント設定　→　枚数3 部数 3部
        If (Not lastStatus.PrintOptions.NumberOfCopies = 3) Then Return False

        'PP.8.7	プリント設定　→　部単位で印刷
        If (Not lastStatus.PrintOptions.Collate = MsoTriState.msoFalse) Then Return False


        'まず枚数を調べて
        Dim workHandoutMasterList = Me.WorkDocument.HandoutMasters
        If (Not workHandoutMasterList.Count = 1) Then Return False
        Dim workHandTopMaster = workHandoutMasterList.FirstOrDefault                 '回答結果（職人）を取得。
        Dim answerHandoutMasterList = Me.AnswerDocument.HandoutMasters
        Dim answerHandoutMaster = answerHandoutMasterList.FirstOrDefault

        'シェイプ枚数を調べて
        Dim workShapeList = workHandTopMaster.CommonSlideData.ShapeTree
        Dim answerShapeList = answerHandoutMaster.CommonSlideData.ShapeTree
        If workShapeList.Count <> answerShapeList.Count Then Return False

        'シェイプの矩形が一致していることを確認する
        For i = 0 To workShapeList.Count - 1
            Dim workShape = workShapeList(i)
            Dim answerShape = answerShapeList(i)
            If Object.Equals(workShape.Rectangle, Nothing) Then Return False
            If Not workShape.Rectangle.Equals(answerShape.Rectangle) Then Return False
        Next

        Return True
    End Function

End Class
