' Handles the lesson files in My Documents whose base name appears in FileNameList, for every
' extension other than .pptx. In Work mode, backup copies them into the backup work folder and
' restore copies them back into My Documents. In User mode, restore deletes them and backup is
' skipped. The two remove methods are empty.
Imports Zalrovan.Mos.Mos2016.Core
Imports System.IO

Public Class SettingsWorker4_4_4
  Inherits AbstractSettingsWorker

  ''' <summary>
  ''' This joins a base name into a search pattern. For example, "p4-4-4" gives "p4-4-4.*", which
  ''' also matches p4-4-4.pptx; that file is filtered out later.
  ''' </summary>
  Private Const AllExtension As String = ".*"
  Private Const pptExtension As String = ".pptx"
  ''' <summary>
  ''' Entries go through Path.GetFileNameWithoutExtension first, so anything after a dot is dropped.
  ''' For example, "x.y" searches for "x.*".
  ''' </summary>
  Private Shared ReadOnly FileNameList As New List(Of String)(New String() {"p4-4_朝の新提案_bp", "朝活_bp", "p4-4-4"})

  Protected Overrides Sub BackupSettingsInner(ByVal mode As AbstractSettingsWorker.RestoreMode)
    ' User mode needs no copy, since the User-mode restore only deletes.
    If mode = RestoreMode.User Then
      Exit Sub
    End If
    For Each fileName As String In FileNameList
      Me.BackupFile(fileName)
    Next
  End Sub

  Protected Overrides Sub RemoveBackupSettingsInner(ByVal mode As AbstractSettingsWorker.RestoreMode)
  End Sub

  Protected Overrides Sub RemoveSettingsInner()
  End Sub

  Protected Overrides Sub RestoreSettingsInner(ByVal mode As AbstractSettingsWorker.RestoreMode)
    Select Case mode
      Case RestoreMode.User
        ' レッスン終了時に削除
        For Each fileName As String In FileNameList
          Me.DeleteFile(fileName)
        Next
      Case RestoreMode.Work
        ' レッスン開始時に復元
        For Each fileName As String In FileNameList
          Me.RestoreFile(fileName)
        Next
      Case Else

    End Select
  End Sub

  Private Sub DeleteFile(ByVal fileName As String)
    ' My Documents
    Dim myDocumentsPath As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))

    Dim searchPattern As String = Path.GetFileNameWithoutExtension(fileName) & AllExtension

    ' No backup-folder check is made here, so files go even if no backup exists.
    Dim fileInfoArray As FileInfo() = myDocumentsPath.GetFiles(searchPattern)
    For Each fileInfo As FileInfo In fileInfoArray
      If (fileInfo.Extension <> pptExtension) Then
        FileUtility.DeleteFile(fileInfo)
      End If
    Next
  End Sub

  Private Sub RestoreFile(ByVal fileName As String)
    ' Without the backup folder, restoring silently does nothing.
    If Not Me.GetBackupWorkPath.Exists Then
      Exit Sub
    End If

    ' My Documents
    Dim myDocumentsPath As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))

    Dim searchPattern As String = Path.GetFileNameWithoutExtension(fileName) & AllExtension

    Dim fileInfoArray As FileInfo() = Me.GetBackupWorkPath.GetFiles(searchPattern)
    For Each fileInfo As FileInfo In fileInfoArray
      Dim restoreFileName As FileInfo = New FileInfo(Path.Combine(myDocumentsPath.FullName, fileInfo.Name))

      If (fileInfo.Exists) Then
        ' The read-only flag is cleared on the backup file. CopyTo overwrites any same-named file
        ' in My Documents.
        If fileInfo.IsReadOnly Then
          fileInfo.IsReadOnly = False
        End If
        If (fileInfo.Extension <> pptExtension) Then
          fileInfo.CopyTo(restoreFileName.FullName, True)
        End If
      End If
    Next
  End Sub

  Private Sub BackupFile(ByVal fileName As String)
    If Not Me.GetBackupWorkPath.Exists Then
      Exit Sub
    End If

    ' My Documents
    Dim myDocumentsPath As New DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))

    Dim searchPattern As String = Path.GetFileNameWithoutExtension(fileName) & AllExtension

    Dim fileInfoArray As FileInfo() = myDocumentsPath.GetFiles(searchPattern)
    For Each fileInfo As FileInfo In fileInfoArray
      Dim backupFileName As FileInfo = New FileInfo(Path.Combine(Me.GetBackupWorkPath.FullName, fileInfo.Name))

      If (fileInfo.Exists) Then
        ' This clears read-only on the user's file in My Documents itself.
        If fileInfo.IsReadOnly Then
          fileInfo.IsReadOnly = False
        End If
        ' Every operation in this class skips files whose extension is .pptx.
        If (fileInfo.Extension <> pptExtension) Then
          fileInfo.CopyTo(backupFileName.FullName, True)
        End If
      End If
    Next
  End Sub

End Class
