''' <summary>
''' PowerPointのユーザー設定の初期化を行うためのクラス
''' </summary>
Public Class PowerPointSettingsWorker
    Inherits AbstractSettingsWorker

    ''' <summary>
    ''' 設定情報のバックアップを行う
    ''' </summary>
    Protected Overrides Sub BackupSettingsInner(ByVal mode As RestoreMode)
        ' バックアップ不要
    End Sub

    ''' <summary>
    ''' 設定情報を復旧する
    ''' </summary>
    Protected Overrides Sub RestoreSettingsInner(ByVal mode As RestoreMode)
        ' バックアップをしていない場合は復旧しないのと同様の理屈により不要
    End Sub

    ''' <summary>
    ''' アンインストール時もしくは初期化処理時に対象ファイルやアプリケーション設定を削除する。
    ''' </summary>
    Protected Overrides Sub RemoveSettingsInner()
    End Sub

    ''' <summary>
    ''' アンインストール時もしくは初期化処理時に対象ファイルやアプリケーション設定を削除する。
    ''' </summary>
    Protected Overrides Sub RemoveBackupSettingsInner(ByVal mode As RestoreMode)
    End Sub
End Class
