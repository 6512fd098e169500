' Saves and restores the PowerPoint DrawInkTab and InkToolboxPens registry entries for the User
' mode only. Every other mode makes the backup, restore and backup-removal methods return at once.
' A restore writes back the two stored registry info objects, which are Nothing if no backup was
' taken or it was removed. RemoveSettingsInner runs for any mode and sets only DrawInkTab, to 1.
Imports Zalrovan.Mos.Mos2016.Core

Public Class SettingsWorker5_1_5
    Inherits AbstractSettingsWorker

    ''' <summary>
    ''' Shared, so every instance sees the same snapshot, and a restore uses whatever the last
    ''' User backup captured.
    ''' </summary>
    Private Shared _drawInkTabValues As RegistoryInfo(Of Integer)
    Private Shared _inkToolboxPens As RegistoryInfo(Of String())

#Region "継承メソッド"
    Protected Overrides Sub BackupSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        If mode <> RestoreMode.User Then
            'ユーザーのレジストリにのみ変更を加える
            Return
        End If
        _drawInkTabValues = PowerPointRegistry(Of Integer).DrawInkTab.GetRegistoryInfo()
        _inkToolboxPens = PowerPointRegistry(Of String()).InkToolboxPens.GetRegistoryInfo()
    End Sub


    Protected Overrides Sub RestoreSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        If mode <> RestoreMode.User Then
            'ユーザーのレジストリにのみ変更を加える
            Return
        End If
        ' After RemoveBackupSettingsInner, or if no User backup was ever taken, both arguments are
        ' Nothing.
        PowerPointRegistry(Of Integer).DrawInkTab.SetRegistoryInfo(_drawInkTabValues)
        PowerPointRegistry(Of String()).InkToolboxPens.SetRegistoryInfo(_inkToolboxPens)
    End Sub

    Protected Overrides Sub RemoveSettingsInner()
        ' The mode is not checked and InkToolboxPens is not touched; only DrawInkTab receives the
        ' value 1.
        PowerPointRegistry(Of Integer).DrawInkTab.SetValueToRegistry(1)
    End Sub

    Protected Overrides Sub RemoveBackupSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        If mode <> RestoreMode.User Then
            'ユーザーのレジストリにのみ変更を加える
            Return
        End If
        _drawInkTabValues = Nothing
        _inkToolboxPens = Nothing
    End Sub
#End Region
End Class
