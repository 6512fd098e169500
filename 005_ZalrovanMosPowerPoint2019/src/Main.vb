' Startup entry point: it refuses to run a second copy of the process and confirms that Excel can
' be found. It then copies the persisted user settings into the shared SettingUtility instance and
' hands control to Core.Main.Run. SettingUtility changes reach SettingsChanged, which writes each
' value back to My.Settings and saves it. Every exit through the Try, including the early return
' when Excel is missing, ends in the Finally. The Finally calls QuitOfficeApplications. The UI
' thread-exception handler closes Office applications the same way and then exits the application.
Imports Zalrovan.Mos.Mos2016
Imports Zalrovan.Mos.Mos2016.Core
Imports System.IO
Imports System.Threading

Public Class Main

    ''' <summary>
    ''' 自社トライアル配布版フラグ
    ''' </summary>
    Private Const IsTrial As Boolean = False

    <STAThread>
    Public Shared Sub Main()

        ' Counts every process with the same name, including this one, so a result of 2 or more
        ' means another copy is already running and nothing else starts.
        If System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
            MessageBox.Show(My.Resources.MessageDoubleBoot, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            Try
                ' Attached before Run starts the UI, so an unhandled exception on the UI thread is
                ' logged, Office applications are quit, and the application exits instead of
                ' continuing.
                AddHandler Application.ThreadException, AddressOf Application_ThreadException   'スレッド内UI例外同期処理

                Dim exts As New List(Of String)
                exts.AddRange(My.Resources.CourseApplicationExtension.Split(","c))

                '複数のバージョンの Office がインストールされてた場合、どこかの Wrapper クラスにてエラー
                'Excel のチェックに関して、今回から常に Excel 2016 以降を検索するように変更となった
                '目的は複数 Excel はまず無いだろうと考えられることと上記のエラーを避けるため
                LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "Offceアプリ検出開始（起動時）", System.Diagnostics.TraceEventType.Information)

                ' When Excel is not found, the error is shown and Return leaves the Try; the
                ' Finally still runs, so QuitOfficeApplications is called even on this path.
                If Not Excel16Manager.Instance.IsInstalledApplication Then
                    System.Windows.Forms.MessageBox.Show(My.Resources.MessageIsNotInstalledOfficeApplication, My.Application.Info.ProductName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
                    Return
                End If
                LogUtility.WriteEntry(System.Reflection.MethodBase.GetCurrentMethod, "Offceアプリ検出終了（起動時）", System.Diagnostics.TraceEventType.Information)

                ' These values are copied in before the ValueChanged handler is attached on the
                ' AddHandler line, so a ValueChanged raised by these assignments does not reach
                ' SettingsChanged.
                SettingUtility.Instance.SettingsButton_Visible = My.Settings.SettingsButton_Visible
                SettingUtility.Instance.ResultDatSavePath = My.Settings.ResultDatSavePath
                SettingUtility.Instance.UserName = My.Settings.UserName
                SettingUtility.Instance.LastUpdateVersion = My.Settings.LastUpdateVersion
                SettingUtility.Instance.UseStoreApp = My.Settings.UseStoreApp
                AddHandler SettingUtility.Instance.ValueChanged, AddressOf SettingsChanged
                Core.Main.Run(My.Application.CommandLineArgs, False, "EXCEL")

            Catch ex As Exception
                ' The exception is only logged, not rethrown, so Main then returns normally after
                ' the Finally has quit the Office applications.
                LogUtility.WriteException(ex, TraceEventType.Critical, "Main Exception")
            Finally
                ' Runs after a normal return from Run, after the early return when Excel is
                ' missing, and after a logged exception.
                QuitOfficeApplications()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Officeアプリケーションを終了する
    ''' </summary>
    Private Shared Sub QuitOfficeApplications()
        Core.OfficeManagerFactory.Quit()

    End Sub

    ''' <summary>
    ''' Logs the UI-thread exception, tries to close Office, logs any failure of that close, and
    ''' calls Application.Exit in every case.
    ''' </summary>
    Private Shared Sub Application_ThreadException(sender As Object, e As System.Threading.ThreadExceptionEventArgs)
        LogUtility.WriteException(e.Exception, TraceEventType.Critical, "Application_ThreadException Start")
        Try
            QuitOfficeApplications()
        Catch ex As Exception
            LogUtility.WriteException(ex, TraceEventType.Critical, "Application_ThreadException Quit")
        Finally
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' 設定値変更時の処理
    ''' </summary>
    Private Shared Sub SettingsChanged(key As String, value As String)
        'リアルタイムで設定データを保存する場合に使用します。
        '「ResultDatファイル」の保存先が更新された場合、ResultDatファイル移動処理を行います。
        If key.Equals("ResultDatSavePath") AndAlso Not String.IsNullOrWhiteSpace(My.Settings.ResultDatSavePath) Then
            ' My.Settings still holds the old path at this point because the new value is stored
            ' only afterwards. For example, an old path D:\A with value E:\B moves the result data
            ' from D:\A to E:\B. A blank old path skips the move, but the new value is still
            ' saved.
            FileUtility.MoveResultData(New DirectoryInfo(My.Settings.ResultDatSavePath), New DirectoryInfo(value))
        End If
        ' The key is used directly as a My.Settings property name, so it has to match one of the
        ' defined settings.
        My.Settings.Item(key) = value
        My.Settings.Save()
    End Sub

End Class
