' Keeps per-mode snapshots of the PowerPoint TaskpaneMRU registry values in two shared
' dictionaries. A backup reads the registry and stores the result under User or Work. A restore
' writes the stored dictionary for that mode back. Removing settings writes an empty dictionary,
' and removing a backup sets the field to Nothing. The shared fields mean that the most recent
' backup by any instance is the one restored.
Imports Zalrovan.Mos.Mos2016.Core

Public Class SettingsWorker5_3_6
    Inherits AbstractSettingsWorker

    Private Shared _userValues As Dictionary(Of String, Object)
    Private Shared _workValues As Dictionary(Of String, Object)

#Region "継承メソッド"
    Protected Overrides Sub BackupSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        ' The registry is read whatever the mode, but the result is kept only under User or Work;
        ' for any other mode it is discarded.
        Dim textValues As Dictionary(Of String, Object) = PowerPointRegistry(Of Dictionary(Of String, Object)).TaskpaneMRU.GetValuesByRegistry()
        Select Case mode
            Case RestoreMode.User
                _userValues = textValues
            Case RestoreMode.Work
                _workValues = textValues
        End Select
    End Sub

    Protected Overrides Sub RemoveBackupSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        Select Case mode
            Case RestoreMode.User
                _userValues = Nothing
            Case RestoreMode.Work
                _workValues = Nothing
        End Select
    End Sub

    Protected Overrides Sub RemoveSettingsInner()
        ' An empty dictionary is written here, whereas a restore without a snapshot writes
        ' Nothing.
        PowerPointRegistry(Of Dictionary(Of String, Object)).TaskpaneMRU.SetValuesToRegistry(New Dictionary(Of String, Object))
    End Sub

    Protected Overrides Sub RestoreSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        ' For any mode other than User or Work, this stays Nothing and Nothing is
        ' written.
        Dim textValues As Dictionary(Of String, Object) = Nothing
        Select Case mode
            Case RestoreMode.User
                textValues = _userValues
            Case RestoreMode.Work
                textValues = _workValues
        End Select
        PowerPointRegistry(Of Dictionary(Of String, Object)).TaskpaneMRU.SetValuesToRegistry(textValues)
    End Sub
#End Region

End Class
