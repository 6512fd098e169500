Public Class AboutForm

    ''' <summary>
    ''' Initialize has to run after InitializeComponent because it sets properties on controls the
    ''' designer creates, such as MenuPanel and AboutTextBox.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() の呼び出しの後で初期化を追加します。
        Initialize()

    End Sub

    ''' <summary>
    ''' 初期化
    ''' </summary>
    Private Sub Initialize()

        ' フッター
        BottomFlowLayoutPanel.Visible = Not Main.IsTrial

        ' アイコン
        Me.Icon = AssemblyUtility.GetResourceMosIcon(Nothing)

        ' テキスト
        Me.Text = AssemblyUtility.GetFormText(Me)

        ' メニューの背景色
        MenuPanel.BackColor = AssemblyUtility.GetBaseColor(Nothing)
        Me.BackColor = AssemblyUtility.GetBaseColor(Nothing)

        ' タイトル
        Me.TitlePictureBox.Image = AssemblyUtility.GetResourceBitmap(ResourcePropertyName.Title)

        Dim app As My.MyApplication = My.Application
        ' 説明文
        If Main.IsTrial Then
            Me.AboutTextBox.Text = String.Format(My.Resources.AboutMessageFormatForTrial,
                                                 app.Info.ProductName,
                                                 app.Info.Copyright,
                                                 String.Format("{0}.{1}.{2}.{3}",
                                                 app.Info.Version.Major.ToString("0"),
                                                 app.Info.Version.Minor.ToString("00"),
                                                 app.Info.Version.Build.ToString("0000"),
                                                 app.Info.Version.Revision.ToString("00")),
                                                 My.Resources.Disclaimer)
        Else
            ' This phrase fills the sixth placeholder of the full message; when the movie file
            ' name format reports "not supported" it becomes empty, so the message leaves it out.
            Dim txt As String = "動画解答と"
            If "not supported".Equals(AssemblyUtility.GetMovieFileNameFormat()) Then
                txt = String.Empty
            End If
            Me.AboutTextBox.Text = String.Format(My.Resources.AboutMessageFormat,
                                                 app.Info.ProductName,
                                                 app.Info.Copyright,
                                                 String.Format("{0}.{1}.{2}.{3}",
                                                 app.Info.Version.Major.ToString("0"),
                                                 app.Info.Version.Minor.ToString("00"),
                                                 app.Info.Version.Build.ToString("0000"),
                                                 app.Info.Version.Revision.ToString("00")),
                                                 UpdateManager.Instance.LastUpdateProgramFile,
                                                 My.Resources.Disclaimer,
                                                 txt)
        End If
        app = Nothing

        ' Puts the caret at the start with nothing selected, so the text is not highlighted when
        ' the dialog opens.
        Me.AboutTextBox.Select(0, 0)

        ' サポートサイトを開く
        FormUtility.ApplyResourcesColorToFlatButton(Me.OpenSupportUrlButton)

    End Sub

    ''' <summary>
    ''' サポートサイトを開く
    ''' </summary>
    Private Sub OpenSupportUrlButton_Clicked(sender As Object, e As EventArgs) Handles OpenSupportUrlButton.Click
        ' The Finally restores the cursor even when Process.Start throws, but the exception itself
        ' is not caught here.
        Try
            Me.Cursor = Cursors.WaitCursor
            Process.Start(AssemblyUtility.GetResourceText(ResourceNames.SupportSiteUrl))
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        ' シフトキーが押下されている場合のみログファイルのバックアップを行う。
        If (ModifierKeys And Keys.Shift) = Keys.Shift Then
            ' No is the default button, so pressing Enter skips the copy.
            If MessageBox.Show(My.Resources.MessageOutputLogFile, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                Try
                    Me.Cursor = Cursors.WaitCursor
                    Dim destDirectory As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
                    ' Keeps offering Retry or Cancel while the desktop folder lacks space or is
                    ' not ready; Cancel returns at once, and the Finally still restores the
                    ' cursor.
                    While Not FileUtility.HasEnoughSpaceAndReady(destDirectory)
                        If MessageBox.Show(Nothing, String.Format(My.Resources.MessageNotEnoughSpaceOrNotReady, destDirectory), AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Retry Then
                        Else
                            Return
                        End If
                    End While
                    ' Needs a listener named "FileLog" of type FileLogTraceListener; otherwise
                    ' this throws and ends in the Catch, which shows the error message.
                    Dim logFilePath As String = DirectCast(My.Application.Log.TraceSource.Listeners.Item("FileLog"), Logging.FileLogTraceListener).FullLogFileName
                    Dim logFileInfo As New System.IO.FileInfo(logFilePath)
                    ' 強制上書き
                    logFileInfo.CopyTo(System.IO.Path.Combine(destDirectory, logFileInfo.Name), True)
                    MessageBox.Show(Nothing, String.Format(My.Resources.MessageOutputLogComplete, logFileInfo.Name), AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Catch ex As Exception
                    ' The cursor is reset before the error box so that the message is not shown
                    ' under the wait cursor.
                    Me.Cursor = Cursors.Default
                    MessageBox.Show(Nothing, ex.Message, AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Finally
                    Me.Cursor = Cursors.Default
                End Try
            End If
        End If
    End Sub

End Class
