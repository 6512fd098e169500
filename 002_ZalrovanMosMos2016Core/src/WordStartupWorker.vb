''' <summary>
''' 解答ファイルを Word で開くときに、変更履歴の表示に関するアプリケーション設定を既定値にし、
''' 閉じるときに元の値に戻すためのクラス
''' </summary>
Public Class WordStartupWorker
    Inherits AbstractStartupWorker

    ''' <summary>
    ''' 既定値にする前の設定 (InitializeStartup 前は Nothing)
    ''' </summary>
    Private _userStatus As Word16Manager.Word15Status

    ''' <summary>
    ''' 現在の設定を保持し、変更履歴の表示に関する設定を Word16Manager の既定ステータスの値にする
    ''' </summary>
    Public Overrides Sub InitializeStartup()
        Dim manager = DirectCast(OfficeManager, Word16Manager)
        ' The snapshot must be taken before the options below are overwritten; otherwise
        ' RollbackStartup would restore the defaults instead of the user's own values.
        _userStatus = New Word16Manager.Word15Status(manager, False)
        Dim defaults = manager.GetDefaultStatus()
        ' Only these four revision-display options are changed and later restored; every other
        ' Word option is left as the user set it.
        With manager.Application.Options
            .MoveFromTextMark = defaults.MoveFromTextMark
            .MoveToTextMark = defaults.MoveToTextMark
            .RevisedPropertiesMark = defaults.RevisedPropertiesMark
            .RevisedPropertiesColor = defaults.RevisedPropertiesColor
        End With
    End Sub

    ''' <summary>
    ''' InitializeStartup で保持した設定に戻す (保持していない場合は何もしない)
    ''' </summary>
    Public Overrides Sub RollbackStartup()
        If _userStatus Is Nothing Then Return
        With DirectCast(OfficeManager, Word16Manager).Application.Options
            .MoveFromTextMark = _userStatus.MoveFromTextMark
            .MoveToTextMark = _userStatus.MoveToTextMark
            .RevisedPropertiesMark = _userStatus.RevisedPropertiesMark
            .RevisedPropertiesColor = _userStatus.RevisedPropertiesColor
        End With
        ' Clearing the snapshot makes a second RollbackStartup, or one without a new
        ' InitializeStartup, stop at the guard above instead of reapplying stale values.
        _userStatus = Nothing
    End Sub
End Class
