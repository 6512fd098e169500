Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

''' <summary>
''' Checks the last recorded print settings. FrameSlides must be msoTrue and the section index must
''' be 2. The practice override and the real-test override apply the same two rules.
''' </summary>
Public Class Verifier3_6_4
    Inherits AbstractPresentationDocumentVerifier
    Protected Overrides Function VerifyInner() As Boolean
        If PowerPoint16Manager.MsoTriState.msoTrue <> Me.WorkOfficeManager.LastStatus.PrintOptions.FrameSlides Then
            Return False
        End If

        ' セクションのチェック
        If Me.WorkOfficeManager.LastStatus.PrintOptions.sectionIndex <> 2 Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' 実問題の検証
    ''' </summary>
    ''' <returns>検証の結果</returns>
    Protected Overrides Function VerifyRealInner() As Boolean
        Dim testContent As RealTestContent = TestManager.Instance.CurrentTestContent
        ' The real test keeps one last status per project row. A Nothing status fails the check.
        Dim officeManager = DirectCast(testContent.LastStatuses(Me.TaskRow.ProjectRow), PowerPoint16Manager.PowerPoint16Status)
        If officeManager Is Nothing Then
            Return False
        End If

        If PowerPoint16Manager.MsoTriState.msoTrue <> officeManager.PrintOptions.FrameSlides Then
            Return False
        End If

        ' セクションのチェック
        If officeManager.PrintOptions.sectionIndex <> 2 Then
            Return False
        End If
        Return True
    End Function

End Class
