' Base class for per-type settings workers that back up, clear and later restore settings, while
' subclasses do the actual work through four MustOverride hooks. Each instance derives two backup
' folders under FileUtility.BackupPath from the last dot-separated segment of its runtime type
' name: a plain one and one with "_work" appended. The public entry points call the hooks in fixed
' orders. InitializeSettings creates the folder, backs up in User mode, then removes. BackupWork
' backs up in Work mode, then restores User. RestoreFromWorkSettings restores Work, then deletes
' the work backup. FinalizeSettings restores User, then deletes the user backup.
Option Strict On

Imports System.IO

''' <summary>
''' ユーザー設定やアプリケーションオプションに関する初期化および復旧処理に使用するクラス
''' </summary>
Public MustInherit Class AbstractSettingsWorker
    ''' <summary>
    ''' Signature matches GetBackupPath and GetBackupWorkPath, so either method can be passed as a
    ''' value of this delegate.
    ''' </summary>
    Protected Delegate Function GetBackupPathMethod() As DirectoryInfo

    ''' <summary>
    ''' Values are distinct bits (User = 1, Work = 2); each call in this class passes exactly one of
    ''' them to a hook.
    ''' </summary>
    Protected Enum RestoreMode
        User = 1 << 0
        Work = 1 << 1
    End Enum

    ''' <summary>
    ''' バックアップするファイルやレジストリ設定を保存するための
    ''' SettionBackupフォルダ配下のパスを返すメソッド
    ''' </summary>
    ''' <returns>SelectionBackupフォルダ配下のパスを返す</returns>
    Protected Function GetBackupPath() As DirectoryInfo
        ' Uses the runtime type, so each subclass gets its own folder; e.g. a type
        ' Zalrovan.X.PowerPointSettingsWorker yields the folder name PowerPointSettingsWorker.
        Dim typeName As String = Me.GetType().ToString()
        Dim name As String = New List(Of String)(typeName.Split("."c)).Last()

        Return New DirectoryInfo(Path.Combine(FileUtility.BackupPath.FullName, name))
    End Function

    ''' <summary>
    ''' バックアップするファイルやレジストリ設定を保存するための
    ''' SettionBackupフォルダ配下のパスを返すメソッド
    ''' </summary>
    ''' <returns>SelectionBackupフォルダ配下のパスを返す</returns>
    Protected Function GetBackupWorkPath() As DirectoryInfo
        Dim typeName As String = Me.GetType().ToString()
        Dim name As String = New List(Of String)(typeName.Split("."c)).Last()
        ' e.g. PowerPointSettingsWorker becomes PowerPointSettingsWorker_work, which keeps the
        ' Work snapshot apart from the User backup.
        name += "_work"
        Return New DirectoryInfo(Path.Combine(FileUtility.BackupPath.FullName, name))
    End Function

    ''' <summary>
    ''' 初期化処理
    ''' </summary>
    Public Sub InitializeSettings()
        Dim backupPath As DirectoryInfo = GetBackupPath()
        ' An existing folder is reused as is, so anything already inside it is kept.
        If (Not backupPath.Exists) Then
            backupPath.Create()
        End If

        ' Backup must come before removal; reversing these two would leave nothing for
        ' FinalizeSettings to restore.
        BackupSettings()
        RemoveSettings()
    End Sub

    ''' <summary>
    ''' ワーク設定を保持
    ''' </summary>
    Public Sub BackupWork()
        Dim backupWorkPath As DirectoryInfo = GetBackupWorkPath()
        If (Not backupWorkPath.Exists) Then
            backupWorkPath.Create()
        End If
        ' The current state is snapshotted into the work folder first, and only then is the User
        ' backup put back over it.
        BackupWorkSettings()
        RestoreSettings()
    End Sub

    ''' <summary>
    ''' ワーク設定をユーザーデータにコピー
    ''' </summary>
    Public Sub RestoreFromWorkSettings()
        ' The work data is read back before RemoveBackupWorkSettings deletes the folder that holds
        ' it.
        RestoreWorkSettings()
        RemoveBackupWorkSettings()
    End Sub

    ''' <summary>
    ''' 後始末処理
    ''' </summary>
    Public Sub FinalizeSettings()
        ' The same order as above: restore from the user backup first, then delete it.
        RestoreSettings()
        RemoveBackupSettings()
    End Sub

    ''' <summary>
    ''' 現在のオブジェクト設定のバックアップを行う
    ''' </summary>
    Private Sub BackupSettings()
        BackupSettingsInner(RestoreMode.User)
    End Sub

    ''' <summary>
    ''' 現在のオブジェクト設定のバックアップを行う
    ''' </summary>
    Private Sub BackupWorkSettings()
        BackupSettingsInner(RestoreMode.Work)
    End Sub

    ''' <summary>
    ''' 現在のオブジェクト設定のバックアップを行う
    ''' </summary>
    Protected MustOverride Sub BackupSettingsInner(ByVal mode As RestoreMode)

    ''' <summary>
    ''' 設定情報を復旧する
    ''' </summary>
    Private Sub RestoreSettings()
        RestoreSettingsInner(RestoreMode.User)
    End Sub

    ''' <summary>
    ''' 設定情報を復旧する
    ''' </summary>
    Private Sub RestoreWorkSettings()
        RestoreSettingsInner(RestoreMode.Work)
    End Sub

    ''' <summary>
    ''' 設定情報を復旧する
    ''' </summary>
    Protected MustOverride Sub RestoreSettingsInner(ByVal mode As RestoreMode)

    ''' <summary>
    ''' アンインストール時もしくは初期化処理時に対象ファイルやアプリケーション設定を削除する。
    ''' </summary>
    Friend Sub RemoveSettings()
        RemoveSettingsInner()
    End Sub

    ''' <summary>
    ''' アンインストール時もしくは初期化処理時に対象ファイルやアプリケーション設定を削除する。
    ''' </summary>
    Friend Sub RemoveBackupWorkSettings()
        RemoveBackupSettingsInner(RestoreMode.Work)
        ' A fresh DirectoryInfo is built for the check and for the delete; Delete(True) removes
        ' the folder together with everything inside it.
        If GetBackupWorkPath().Exists Then
            GetBackupWorkPath().Delete(True)
        End If
    End Sub
    ''' <summary>
    ''' アンインストール時もしくは初期化処理時に対象ファイルやアプリケーション設定を削除する。
    ''' </summary>
    Private Sub RemoveBackupSettings()
        RemoveBackupSettingsInner(RestoreMode.User)
        If GetBackupPath().Exists Then
            GetBackupPath().Delete(True)
        End If
    End Sub

    ''' <summary>
    ''' アンインストール時もしくは初期化処理時に対象ファイルやアプリケーション設定を削除する。
    ''' </summary>
    Protected MustOverride Sub RemoveSettingsInner()

    ''' <summary>
    ''' アンインストール時もしくは初期化処理時に対象ファイルやアプリケーション設定を削除する。
    ''' </summary>
    Protected MustOverride Sub RemoveBackupSettingsInner(ByVal mode As RestoreMode)

End Class
