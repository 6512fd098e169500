' Saves and restores the PowerPoint DrawInkTab and InkToolboxPens registry entries, but only for
' the User mode. Other modes make BackupSettingsInner, RestoreSettingsInner and
' RemoveBackupSettingsInner return at once. The snapshot is held in shared fields, so the last
' User backup taken by any instance is the one restored. RemoveSettingsInner ignores the mode and
' the pen list and only writes 1 to DrawInkTab.
Imports Zalrovan.Mos.Mos2016.Core

Public Class SettingsWorker1_3_1
    Inherits AbstractSettingsWorker

    ''' <summary>
    ''' Full registry info objects are kept rather than bare values, and they are handed back
    ''' unchanged through SetRegistoryInfo on restore.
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
        ' Writes back the last User snapshot, or Nothing once that snapshot has been removed.
        PowerPointRegistry(Of Integer).DrawInkTab.SetRegistoryInfo(_drawInkTabValues)
        PowerPointRegistry(Of String()).InkToolboxPens.SetRegistoryInfo(_inkToolboxPens)
    End Sub

    Protected Overrides Sub RemoveSettingsInner()
        ' Only DrawInkTab is changed here; InkToolboxPens keeps its current value.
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
