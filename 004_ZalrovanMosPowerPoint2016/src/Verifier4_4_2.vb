' Checks the grid settings: grid lines shown, grid spacing equal to Distance, and snap-to-grid not
' switched off in the saved view properties. Grid display and spacing come from a status object
' captured from the running application. Snap-to-grid is read from the work file's
' ViewPropertiesPart. VerifyInner takes the status from WorkOfficeManager.LastStatus.
' VerifyRealInner takes it from the current RealTestContent's LastStatuses entry for this task's
' project and otherwise repeats the same checks.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier4_4_2
    Inherits AbstractPresentationDocumentVerifier
    ''' <summary>
    ''' Compared with GridDistance by exact Single equality, so any rounding difference fails.
    ''' </summary>
    Private Const Distance As Single = 14.173218F

    ''' <summary>
    ''' グリッド設定
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean
        If Not WorkOfficeManager.LastStatus.DisplayGridLines = PowerPoint16Manager.MsoTriState.msoTrue Then
            Return False
        End If

        If Not WorkOfficeManager.LastStatus.GridDistance = Distance Then
            Return False
        End If

        ' Each level of the view-properties chain must exist. A missing part or element fails
        ' rather than being treated as a default.
        If WorkDocument.Document.PresentationPart.ViewPropertiesPart Is Nothing Then
            Return False
        End If

        Dim viewProperties = WorkDocument.Document.PresentationPart.ViewPropertiesPart
        If viewProperties.ViewProperties Is Nothing Then
            Return False
        End If

        If viewProperties.ViewProperties.SlideViewProperties Is Nothing Then
            Return False
        End If

        If viewProperties.ViewProperties.SlideViewProperties.CommonSlideViewProperties Is Nothing Then
            Return False
        End If

        ' An absent SnapToGrid attribute passes. When it is present, it must be True.
        If viewProperties.ViewProperties.SlideViewProperties.CommonSlideViewProperties.SnapToGrid IsNot Nothing Then
            ' グリッドに合わせたが未設定であること
            If Not viewProperties.ViewProperties.SlideViewProperties.CommonSlideViewProperties.SnapToGrid.Value Then
                Return False
            End If
        End If

        viewProperties = Nothing
        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        ' The current test content is cast to RealTestContent, and the status is looked up by
        ' TaskRow.ProjectRow. A missing status is Nothing, which fails.
        Dim realTestCont As RealTestContent = DirectCast(TestManager.Instance.CurrentTestContent, RealTestContent)
        Dim status As PowerPoint16Manager.PowerPoint16Status = DirectCast(realTestCont.LastStatuses(TaskRow.ProjectRow),
            PowerPoint16Manager.PowerPoint16Status)

        If status Is Nothing Then
            Return False
        End If

        If Not status.DisplayGridLines = PowerPoint16Manager.MsoTriState.msoTrue Then
            Return False
        End If

        If Not status.GridDistance = Distance Then
            Return False
        End If

        If WorkDocument.Document.PresentationPart.ViewPropertiesPart Is Nothing Then
            Return False
        End If

        Dim viewProperties = WorkDocument.Document.PresentationPart.ViewPropertiesPart
        If viewProperties.ViewProperties Is Nothing Then
            Return False
        End If

        If viewProperties.ViewProperties.SlideViewProperties Is Nothing Then
            Return False
        End If

        If viewProperties.ViewProperties.SlideViewProperties.CommonSlideViewProperties Is Nothing Then
            Return False
        End If

        If viewProperties.ViewProperties.SlideViewProperties.CommonSlideViewProperties.SnapToGrid IsNot Nothing Then
            ' グリッドに合わせたが未設定であること
            If Not viewProperties.ViewProperties.SlideViewProperties.CommonSlideViewProperties.SnapToGrid.Value Then
                Return False
            End If
        End If

        viewProperties = Nothing
        Return True
    End Function

End Class
