' Snapshots the PowerPoint TaskpaneMRU registry values per restore mode and writes them back
' later. A backup stores the values read from the registry in the User or Work field. A restore
' writes the stored dictionary for that mode back to the registry. Removing settings writes an
' empty dictionary, and removing a backup sets the field to Nothing. A backup for a mode has to
' come before its restore, otherwise Nothing is written.
Imports Zalrovan.Mos.Mos2016.Core

Public Class SettingsWorker1_2_5
    Inherits AbstractSettingsWorker

    ''' <summary>
    ''' Shared, so the snapshot outlives the instance that took it, and every instance of this
    ''' worker reads and overwrites the same two snapshots.
    ''' </summary>
    Private Shared _userValues As Dictionary(Of String, Object)
    Private Shared _workValues As Dictionary(Of String, Object)

#Region "継承メソッド"
    Protected Overrides Sub BackupSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        ' Read in every mode; the value is kept only for User or Work.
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
        ' Writes an empty dictionary rather than Nothing, unlike a restore that has no snapshot.
        PowerPointRegistry(Of Dictionary(Of String, Object)).TaskpaneMRU.SetValuesToRegistry(New Dictionary(Of String, Object))
    End Sub

    Protected Overrides Sub RestoreSettingsInner(mode As AbstractSettingsWorker.RestoreMode)
        Dim textValues As Dictionary(Of String, Object) = Nothing
        Select Case mode
            Case RestoreMode.User
                textValues = _userValues
            Case RestoreMode.Work
                textValues = _workValues
        End Select
        ' If no backup was taken for this mode, or it was removed, textValues is Nothing, and
        ' Nothing is what is passed to the registry write.
        PowerPointRegistry(Of Dictionary(Of String, Object)).TaskpaneMRU.SetValuesToRegistry(textValues)
    End Sub
#End Region

End Class
