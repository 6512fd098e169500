''' <summary>
''' Excelのユーザー設定ファイル (ツールバー設定 Excel16.xlb、個人用マクロ ブック PERSONAL.XLSB) の
''' 初期化と復旧を行うためのクラス
''' </summary>
Public Class ExcelSettingsWorker
    Inherits AbstractSettingsWorker

    ''' <summary>
    ''' 対象の設定ファイル (%APPDATA% からの相対パス)。WordSettingsWorker はこれだけを差し替える。
    ''' </summary>
    Protected Overridable ReadOnly Property SettingsFileNames As String()
        Get
            ' Paths are relative to the roaming application data folder. The backup copy is named
            ' by the file name alone, so Excel16.xlb is stored as backup\Excel16.xlb, and two
            ' entries with the same name would share one copy.
            Return {"Microsoft\Excel\Excel16.xlb", "Microsoft\Excel\XLSTART\PERSONAL.XLSB"}
        End Get
    End Property

    ''' <summary>
    ''' 対象の設定ファイルを取得する
    ''' </summary>
    Private Function GetSettingsFiles() As IEnumerable(Of IO.FileInfo)
        Dim appData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Return SettingsFileNames.Select(Function(name) New IO.FileInfo(IO.Path.Combine(appData, name)))
    End Function

    ''' <summary>
    ''' モードのバックアップフォルダを取得する
    ''' </summary>
    Private Function GetModeBackupPath(ByVal mode As RestoreMode) As IO.DirectoryInfo
        ' Work mode has a backup folder of its own, and every other mode shares GetBackupPath.
        Return If(mode = RestoreMode.Work, GetBackupWorkPath(), GetBackupPath())
    End Function

    ''' <summary>
    ''' 設定ファイルをバックアップフォルダにコピーする (無いファイルはコピーしない)
    ''' </summary>
    Protected Overrides Sub BackupSettingsInner(ByVal mode As RestoreMode)
        Dim backupPath = GetModeBackupPath(mode)
        ' A file that is missing now leaves no copy. RestoreSettingsInner reads that absence as a
        ' reason to delete the live file, so the file is gone again after a restore. CopyTo
        ' replaces an earlier copy of the same name.
        For Each file In GetSettingsFiles().Where(Function(f) f.Exists)
            file.CopyTo(IO.Path.Combine(backupPath.FullName, file.Name), True)
        Next
    End Sub

    ''' <summary>
    ''' バックアップした設定ファイルに戻す。バックアップに無いファイルは削除する。
    ''' バックアップをしていない場合は何もしない。
    ''' </summary>
    Protected Overrides Sub RestoreSettingsInner(ByVal mode As RestoreMode)
        Dim backupPath = GetModeBackupPath(mode)
        ' Without the folder, the live files are left as they are rather than deleted.
        If Not backupPath.Exists Then Return
        For Each file In GetSettingsFiles()
            Dim backupFile = New IO.FileInfo(IO.Path.Combine(backupPath.FullName, file.Name))
            If backupFile.Exists Then
                ' CopyTo does not create folders, so a removed XLSTART folder is made again first.
                file.Directory.Create()
                backupFile.CopyTo(file.FullName, True)
            Else
                ' The file was absent when the backup was taken, so it is made absent again.
                FileUtility.DeleteFile(file)
            End If
        Next
    End Sub

    ''' <summary>
    ''' 設定ファイルを削除し、アプリケーションを既定の設定で起動させる。
    ''' </summary>
    Protected Overrides Sub RemoveSettingsInner()
        For Each file In GetSettingsFiles()
            FileUtility.DeleteFile(file)
        Next
    End Sub

    ''' <summary>
    ''' バックアップした設定ファイルを削除する。
    ''' </summary>
    Protected Overrides Sub RemoveBackupSettingsInner(ByVal mode As RestoreMode)
        Dim backupPath = GetModeBackupPath(mode)
        For Each file In GetSettingsFiles()
            ' Only the copies named by SettingsFileNames are deleted, and the backup folder itself
            ' is kept.
            FileUtility.DeleteFile(New IO.FileInfo(IO.Path.Combine(backupPath.FullName, file.Name)))
        Next
    End Sub
End Class
