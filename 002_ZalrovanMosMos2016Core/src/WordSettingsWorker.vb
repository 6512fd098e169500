''' <summary>
''' Wordのユーザー設定ファイル (標準テンプレート Normal.dotm: スタイル、マクロ、定型句) の
''' 初期化と復旧を行うためのクラス
''' </summary>
''' <remarks>
''' バックアップ、削除 (Wordが既定の Normal.dotm を作り直す)、復旧の手順は ExcelSettingsWorker と同じで、
''' 対象のファイルだけが異なる。バックアップフォルダは型名から WordSettingsWorker になる。
''' </remarks>
Public Class WordSettingsWorker
    Inherits ExcelSettingsWorker

    ''' <summary>
    ''' 対象の設定ファイル (%APPDATA% からの相対パス)
    ''' </summary>
    Protected Overrides ReadOnly Property SettingsFileNames As String()
        Get
            Return {"Microsoft\Templates\Normal.dotm"}
        End Get
    End Property
End Class
