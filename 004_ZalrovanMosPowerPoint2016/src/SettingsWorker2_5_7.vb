' Saves and restores PowerPoint's TaskpaneMRU registry values, keeping separate snapshots for the
' user state and the work state. Backing up reads the registry into the slot chosen by mode.
' Removing settings writes an empty dictionary. Restoring writes the chosen snapshot back.
Imports Zalrovan.Mos.Mos2016.Core

Public Class SettingsWorker2_5_7
  Inherits AbstractSettingsWorker

  Private Shared _userValues As Values
  Private Shared _workValues As Values

  Protected Overrides Sub BackupSettingsInner(ByVal mode As AbstractSettingsWorker.RestoreMode)
    Dim registoryInfo = PowerPointRegistry(Of Integer).PowerPointSpellingOptions.GetRegistoryInfo
    ' The integer is wrapped in a Values object so that Nothing can mark a slot with no snapshot,
    ' which an Integer alone cannot.
    Dim currentValues As New Values With {.PowerPointSpellingOptions = registoryInfo.Value}
    Select Case mode
      Case RestoreMode.User
        _userValues = currentValues
      Case RestoreMode.Work
        _workValues = currentValues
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
    ' This writes the constant 1 whatever the snapshots hold.
    PowerPointRegistry(Of Integer).PowerPointSpellingOptions.SetValueToRegistry(1)
  End Sub

  Protected Overrides Sub RestoreSettingsInner(ByVal mode As AbstractSettingsWorker.RestoreMode)
    Dim backupedValues As Values = Nothing
    Select Case mode
      Case RestoreMode.User
        backupedValues = _userValues
      Case RestoreMode.Work
        backupedValues = _workValues
      Case Else
    End Select
    ' No snapshot for this mode, or a mode other than User and Work, leaves the registry
    ' unchanged.
    If backupedValues Is Nothing Then Return
    PowerPointRegistry(Of Integer).PowerPointSpellingOptions.SetValueToRegistry(backupedValues.PowerPointSpellingOptions)
  End Sub

  Private Class Values
    Public PowerPointSpellingOptions As Integer
  End Class
End Class
