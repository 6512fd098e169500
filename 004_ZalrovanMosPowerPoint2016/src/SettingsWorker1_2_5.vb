' Saves and restores PowerPoint's TaskpaneMRU registry values, keeping one snapshot for the user
' state and one for the work state. A backup reads the registry into the slot chosen by mode.
' RemoveSettingsInner clears the registry by writing an empty dictionary. A restore writes the
' chosen snapshot back.
Imports Zalrovan.Mos.Mos2016.Core

Public Class SettingsWorker1_2_5
  Inherits AbstractSettingsWorker

  ''' <summary>
  ''' These fields are Shared, so a snapshot taken through one instance is seen by every instance of
  ''' this class until it is removed.
  ''' </summary>
  Private Shared _userValues As Generic.Dictionary(Of String, Object)
  Private Shared _workValues As Generic.Dictionary(Of String, Object)

  Protected Overrides Sub BackupSettingsInner(ByVal mode As AbstractSettingsWorker.RestoreMode)
    Dim values = PowerPointRegistry(Of Generic.Dictionary(Of String, Object)).TaskpaneMRU.GetValuesByRegistry
    Select Case mode
      Case RestoreMode.User
        _userValues = values
      Case RestoreMode.Work
        _workValues = values
      Case Else
    End Select
  End Sub

  Protected Overrides Sub RemoveBackupSettingsInner(ByVal mode As AbstractSettingsWorker.RestoreMode)
    Select Case mode
      Case RestoreMode.User
        _userValues = Nothing
      Case RestoreMode.Work
        _workValues = Nothing
      Case Else
    End Select
  End Sub

  Protected Overrides Sub RemoveSettingsInner()
    PowerPointRegistry(Of Generic.Dictionary(Of String, Object)).TaskpaneMRU.SetValuesToRegistry(New Generic.Dictionary(Of String, Object))
  End Sub

  Protected Overrides Sub RestoreSettingsInner(ByVal mode As AbstractSettingsWorker.RestoreMode)
    Dim backupedValues As Generic.Dictionary(Of String, Object) = Nothing
    Select Case mode
      Case RestoreMode.User
        backupedValues = _userValues
      Case RestoreMode.Work
        backupedValues = _workValues
      Case Else
    End Select
    ' For a mode other than User or Work, or when that slot was never filled or has been removed,
    ' Nothing is passed on as is.
    PowerPointRegistry(Of Generic.Dictionary(Of String, Object)).TaskpaneMRU.SetValuesToRegistry(backupedValues)
  End Sub

End Class
