''' <summary>
''' レポート印刷時のブラウザーのページ設定 (HKCU\Software\Microsoft\Internet Explorer\PageSetup) を
''' 一時的に変更し、元に戻すためのクラス
''' </summary>
Public Class PageSetupSettingsWorker
    Inherits AbstractSettingsWorker

    ''' <summary>
    ''' ページ設定のキー
    ''' </summary>
    Private Const PageSetupKeyPath As String = "Software\Microsoft\Internet Explorer\PageSetup"

    ''' <summary>
    ''' 印刷中に使う値: ヘッダー・フッター (URL やページ番号) なし、余白 0.5 インチ、背景を印刷、縮小して全体を印刷
    ''' </summary>
    Private Shared ReadOnly ReportValues As New Dictionary(Of String, String) From {
        {"header", String.Empty},
        {"footer", String.Empty},
        {"margin_top", "0.500000"},
        {"margin_bottom", "0.500000"},
        {"margin_left", "0.500000"},
        {"margin_right", "0.500000"},
        {"Print_Background", "yes"},
        {"Shrink_To_Fit", "yes"}
    }

    ''' <summary>
    ''' モードごとのバックアップ (値が無かった名前は Nothing)
    ''' </summary>
    Private ReadOnly _backups As New Dictionary(Of RestoreMode, Dictionary(Of String, Object))

    ''' <summary>
    ''' 現在のページ設定のバックアップを行う
    ''' </summary>
    Protected Overrides Sub BackupSettingsInner(ByVal mode As RestoreMode)
        ' Every name in ReportValues is recorded, even one with no value, so a restore knows which
        ' names to delete again.
        Dim values As New Dictionary(Of String, Object)
        ' The key is opened read-only. When the key is missing, every name is stored as Nothing.
        Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(PageSetupKeyPath, False)
            For Each name In ReportValues.Keys
                values(name) = If(key Is Nothing, Nothing, key.GetValue(name))
            Next
        End Using
        ' This replaces any earlier backup for the same mode. The backup lives only in memory and
        ' is lost with this instance.
        _backups(mode) = values
    End Sub

    ''' <summary>
    ''' バックアップしたページ設定に戻す (バックアップが無い場合は何もしない)
    ''' </summary>
    Protected Overrides Sub RestoreSettingsInner(ByVal mode As RestoreMode)
        ' With no backup for this mode, the registry is not touched.
        If Not _backups.ContainsKey(mode) Then Return
        ' CreateSubKey opens the key for writing and creates it if it is missing.
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(PageSetupKeyPath)
            For Each pair In _backups(mode)
                If pair.Value Is Nothing Then
                    ' False means no error if the value is already gone. For example, header was
                    ' absent, RemoveSettingsInner wrote an empty string, and this deletes it
                    ' again.
                    key.DeleteValue(pair.Key, False)
                Else
                    key.SetValue(pair.Key, pair.Value)
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' ページ設定をレポート印刷用の値にする
    ''' </summary>
    Protected Overrides Sub RemoveSettingsInner()
        ' The values are written whether or not they existed. Without BackupSettingsInner first,
        ' the previous values cannot be put back.
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(PageSetupKeyPath)
            For Each pair In ReportValues
                key.SetValue(pair.Key, pair.Value)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' バックアップを破棄する
    ''' </summary>
    Protected Overrides Sub RemoveBackupSettingsInner(ByVal mode As RestoreMode)
        ' Removing a mode that has no backup does nothing.
        _backups.Remove(mode)
    End Sub
End Class
