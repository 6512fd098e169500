' The form is the application's main menu window. Its constructor applies resources, fetches one
' shared dataset, binds it to the test, result and result-detail panels and to the TestManager
' singleton, and subscribes to TestManager and UpdateManager events. The buttons change which
' overlapping panel is in front or open modal dialogs. Starting a test hides the form and hands
' the content to TestManager, and the finished, aborted and errored events restore the form
' through ShowWindow. Confirm opens a saved work file in an Office application behind a hidden
' modal form, then quits that application and restores its settings.
Imports System.IO
Imports System.Threading

Public Class MenuForm

    ''' <summary>
    ''' The constructor fetches this dataset once. Every panel and TestManager share it, and
    ''' ApplyDataSet reassigns this same instance to refresh the bindings after a test.
    ''' </summary>
    Private ReadOnly _dataset As MosDataSet

    ''' <summary>
    ''' WndProc uses this message constant and the MA_NOACTIVATE reply below only while
    ''' IsModalParent is True.
    ''' </summary>
    Private Const WM_MOUSEACTIVATE As Integer = &H21

    Private Const MA_NOACTIVATE As Integer = 3

    ''' <summary>
    ''' SetUpdateButtonText uses this delegate to re-enter itself on the UI thread, because update
    ''' info is loaded on a worker thread.
    ''' </summary>
    Private Delegate Sub SetTextCallBack(text As String)

    Public Sub New()

        Me.InitializeComponent()

        ' In the designer the form stops after InitializeComponent, so no resources, dataset or
        ' singleton handlers are touched. Otherwise the steps run in order, and the event handlers
        ' are attached last, once the dataset is bound.
        If Me.DesignMode = True Then Return
        
        ' リソースを適用します。
        Me.ApplyResources()

        ' データセットを取得します。
        Me._dataset = DataSetUtility.GetDataSet()

        ' データセットをバインドします。
        Me.ApplyDataSet()

        ' ハンドラを設定します。
        Me.ApplyHandler()
    End Sub

    ''' <summary>
    ''' リソースを適用します。
    ''' </summary>
    Private Sub ApplyResources()

        Me.SettingsButton.Visible = True

        Me.Icon = AssemblyUtility.GetResourceMosIcon(Nothing)
        Me.Text = AssemblyUtility.GetFormText(Me)

        Me.MenuPanel.BackColor = AssemblyUtility.GetBaseColor(Nothing)

        Me.TitlePictureBox.Image = AssemblyUtility.GetResourceBitmap(ResourcePropertyName.Title)
        
        FormUtility.ApplyResourcesColorToFlatButton(Me.TestListButton)
        FormUtility.ApplyResourcesColorToFlatButton(Me.ResultHistoryButton)
        FormUtility.ApplyResourcesColorToFlatButton(Me.SettingsButton)
        FormUtility.ApplyResourcesColorToFlatButton(Me.ExitButton)
        FormUtility.ApplyResourcesColorToFlatButton(Me.AboutButton)
        FormUtility.ApplyResourcesColorToFlatButton(Me.AttentionButton)
        ' A trial build hides and disables the update button and skips its styling, so
        ' UpdateButton_Click cannot be reached.
        If Main.IsTrial Then
            Me.UpdateButton.Enabled = False
            Me.UpdateButton.Visible = False
        Else
            FormUtility.ApplyResourcesColorToFlatButton(Me.UpdateButton)
        End If

        ' ピックアップマニュアルボタンの表示可否を制御します。
        Dim fileInfo = FileUtility.GetAttensionFileInfo()
        ' The attention button appears only if the file exists when the form is constructed. It is
        ' not checked again later.
        Dim visible = fileInfo.Exists
        Me.AttentionButton.Visible = visible
        Me.AttentionButton.Enabled = visible

    End Sub

    ''' <summary>
    ''' データセットをバインドします。
    ''' </summary>
    Private Sub ApplyDataSet()

        ' テストオブジェクトに適用
        Me.MainTestPanel.DataSource = Me._dataset
        Me.MainTestResultPanel.DataSource = Me._dataset
        Me.MainTestResultDetailPanel.DataSource = Me._dataset
        ' TestManager gets the same dataset instance, so results it records land in the tables the
        ' panels read.
        TestManager.Instance.DataSource = Me._dataset

    End Sub

    ''' <summary>
    ''' ハンドラを設定します。
    ''' </summary>
    Private Sub ApplyHandler()

        ' These events are how the form learns a test ended. Without them the window would stay
        ' hidden after StartPracticeTest or StartRealTest.
        AddHandler TestManager.Instance.TestFinished, AddressOf Me.TestManager_TestFinished
        AddHandler TestManager.Instance.TestAborted, AddressOf Me.TestManager_TestAborted
        AddHandler TestManager.Instance.TestErrored, AddressOf Me.TestManager_TestErrored
        AddHandler UpdateManager.Instance.UpdateInfoChanged, AddressOf Me.UpdateManager_UpdateInfoChanged

    End Sub

    ''' <summary>
    ''' フォームがモーダルの親かどうかを取得または設定します。
    ''' </summary>
    ''' <value>モーダルの親である場合は True を、そうでない場合は False を返す</value>
    Private Property IsModalParent As Boolean = False

    ''' <summary>
    ''' Each BringToFront call puts its panel on top, so the last call wins. The report view is
    ''' reset inside the detail panel, and the test panel ends up over the result panel.
    ''' </summary>
    Private Sub TestListButton_Click(sender As Object, e As EventArgs) Handles TestListButton.Click
        MainTestResultDetailPanel.MainReportPanel.BringToFront()
        Me.MainTestResultPanel.BringToFront()
        Me.MainTestPanel.BringToFront()
    End Sub

    ''' <summary>
    ''' The result list ends up in front. The report panel inside the detail panel is raised too, so
    ''' the report view shows the next time the detail panel is brought forward.
    ''' </summary>
    Private Sub ResultHistoryButton_Click(sender As Object, e As EventArgs) Handles ResultHistoryButton.Click
        Me.MainTestResultPanel.BringToFront()
        Me.MainTestResultDetailPanel.MainReportPanel.BringToFront()
    End Sub

    Private Sub SettingsButton_Click(sender As Object, e As EventArgs) Handles SettingsButton.Click
        ' An OK result triggers nothing extra. The settings dialog is disposed when the Using
        ' block ends.
        Using f As New SettingsForm()
            If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            End If
        End Using
    End Sub

    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        Application.Exit()
    End Sub

    Private Sub AttentionButton_Click(sender As Object, e As EventArgs) Handles AttentionButton.Click
        Using f As New AttentionForm()
            f.StartPosition = FormStartPosition.CenterScreen
            f.ShowDialog(Me)
        End Using
    End Sub
    Private Sub AboutButton_Click(sender As Object, e As EventArgs) Handles AboutButton.Click
        Using f As New AboutForm()
            f.StartPosition = FormStartPosition.CenterScreen
            f.ShowDialog(Me)
        End Using
    End Sub

    Private Sub UpdateButton_Click(sender As Object, e As EventArgs) Handles UpdateButton.Click
        Me.MainUpdatePanel.ApplyUpdates()
        Me.MainUpdatePanel.BringToFront()
    End Sub

    Private Sub MenuForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Me.DesignMode = True Then Return
        ' The first test tile gets focus only if one exists, which avoids indexing an empty
        ' control collection.
        If 0 < Me.MainTestPanel.TestListFlowLayoutPanel.Controls.Count Then
            Me.MainTestPanel.TestListFlowLayoutPanel.Controls(0).Focus()
        End If

        ' 更新情報の読み込み
        Dim updateThread As New Thread(AddressOf UpdateManager.Instance.ReloadUpdateInfoBySupportSite)
        updateThread.Start()
    End Sub

#Region "テストオブジェクトイベント"

    ''' <summary>
    ''' The result just recorded becomes visible by rebinding the dataset. Only a non-null Real-mode
    ''' content jumps to its detail view, and the cast assumes Real mode always carries a
    ''' RealTestContent.
    ''' </summary>
    Private Sub TestManager_TestFinished(testContent As ITestContent)

        ' 新しく追加されたテスト結果を適用します。
        Me.ApplyDataSet()

        ' 親ウィンドウを表示状態にします。
        Me.ShowWindow()


        If testContent IsNot Nothing AndAlso testContent.TestMode = TestMode.Real Then
            Me.MainTestResultDetailPanel.TestResultId = DirectCast(testContent, RealTestContent).TestResultId
            Me.MainTestResultDetailPanel.BringToFront() ' コントロールの最前面へ移動します。
            Me.MainTestResultDetailPanel.MainTestResultHeader.ToggleSelectedButton(Me.MainTestResultDetailPanel.MainTestResultHeader.ResultButtonLabel)
        End If

    End Sub

    Private Sub TestManager_TestAborted(testContent As ITestContent)
        Me.ShowWindow()
    End Sub

    Private Sub TestManager_TestErrored(testContent As ITestContent)
        Me.ShowWindow()
    End Sub
#End Region

#Region "UpdateObject関連"
    Private Sub UpdateManager_UpdateInfoChanged(sender As Object, e As EventArgs)

        ' With no update info loaded, the button shows the plain label.
        If UpdateManager.Instance.UpdateInfo Is Nothing Then
            SetUpdateButtonText("更新プログラムの確認")
            Return
        End If

        ' The label carries the row count. For example, 3 rows give "更新プログラムの確認 (3)", and 0 rows
        ' give the plain label.
        Dim updateCount = UpdateManager.Instance.UpdateInfo.UpdateInfo.Rows.Count
        Dim text As String = String.Empty
        If updateCount = 0 Then
            text = "更新プログラムの確認"
        Else
            text = String.Format("更新プログラムの確認 ({0})", updateCount)
        End If
        SetUpdateButtonText(text)
    End Sub

    Private Sub SetUpdateButtonText(text As String)
        ' On a worker thread, Invoke blocks until the UI thread runs this same method. There
        ' InvokeRequired is False and the text is assigned.
        If UpdateButton.InvokeRequired Then
            Dim d As New SetTextCallBack(AddressOf SetUpdateButtonText)
            Invoke(d, New Object() {text})
        Else
            UpdateButton.Text = text
        End If
    End Sub
#End Region

#Region "TestResultOverviewPanelイベント"

    ''' <summary>
    ''' Picking a row opens that result's detail panel, with its result header button selected.
    ''' </summary>
    Private Sub MainTestResultPanel_SelectedResultRow(sender As Object, e As TestResultPanel.SelectedResultRowEventArgs) Handles MainTestResultPanel.SelectedResultRow
        Me.MainTestResultDetailPanel.TestResultId = e.TestResultId
        Me.MainTestResultDetailPanel.BringToFront() ' コントロールの最前面へ移動します。
        Me.MainTestResultDetailPanel.MainTestResultHeader.ToggleSelectedButton(Me.MainTestResultDetailPanel.MainTestResultHeader.ResultButtonLabel)
    End Sub

#End Region

#Region "MainTestResultDetailPanelイベント"

    ''' <summary>
    ''' Confirmボタンがクリックされたときのイベントハンドラです。
    ''' </summary>
    ''' <param name="sender">イベント送信オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub MainTestResultDetailPanel_ConfirmButtonClicked(sender As Object, e As ReportPanel.ConfirmButtonClickedEventArgs) Handles MainTestResultDetailPanel.ConfirmButtonClicked
        ' Both workers are declared outside Try so that the outer Finally can call
        ' FinalizeSettings on every exit path. They stay Nothing until an application type
        ' matches.
        Dim settingsWorker As AbstractSettingsWorker = Nothing
        ' ワードの場合はStartupも必要
        Dim wordStartupWorker As AbstractStartupWorker = Nothing

        Try
            Me.Cursor = Cursors.WaitCursor
            Dim projectResult = Me._dataset.ProjectResult.FindById(e.ProjectResultId)

            Dim resultFileInfo As FileInfo = Nothing

            Dim extension As String = String.Empty

            Dim resultFileName As String = String.Empty
            ' The stored work file can be written out only when both the file bytes and its name
            ' are present.
            Dim workFileExist = Not projectResult.IsWorkFileNull() AndAlso Not projectResult.IsWorkFileNameNull()
            If workFileExist = False Then
                ' When only the name survives, the extension comes from it. The result file is
                ' rebuilt from the date and project number, with an empty extension, beside
                ' ResultDataPath, and copied into WorkPath with the extension. Copy failures are
                ' swallowed, which leads to the not-found message below. If the name is also null,
                ' nothing is written.
                If projectResult.IsWorkFileNameNull() = False Then
                    extension = New FileInfo(projectResult.WorkFileName).Extension()
                    ' 作業ファイル名は存在しないが、名前のルールから作業ファイル名を再構成する
                    resultFileName = Path.Combine(Path.GetDirectoryName(FileUtility.ResultDataPath), String.Format(My.Resources.ResultFileNameFormat, projectResult.TestResultRow.TestDate.ToString("yyyyMMdd_hhmmss"), projectResult.ProjectRow.Number, String.Empty))
                    resultFileInfo = New FileInfo(resultFileName)
                    Try
                        Dim workFileName As String = Path.Combine(FileUtility.WorkPath.FullName, String.Format(My.Resources.ResultFileNameFormat, projectResult.TestResultRow.TestDate.ToString("yyyyMMdd_hhmmss"), projectResult.ProjectRow.Number, extension))
                        resultFileInfo.CopyTo(workFileName, True)
                    Catch ex As Exception

                    End Try
                End If
            Else
                ' The existing file is deleted first because FileMode.CreateNew throws if the file
                ' already exists.
                extension = New FileInfo(projectResult.WorkFileName).Extension()
                ' 作業ファイルを書き出します。
                resultFileInfo = New FileInfo(Path.Combine(FileUtility.WorkPath.FullName, String.Format(My.Resources.ResultFileNameFormat, projectResult.TestResultRow.TestDate.ToString("yyyyMMdd_hhmmss"), projectResult.ProjectRow.Number, extension)))
                If resultFileInfo IsNot Nothing Then
                    If resultFileInfo.Exists Then resultFileInfo.Delete()
                    Using stream As New FileStream(resultFileInfo.FullName, FileMode.CreateNew, FileAccess.Write)
                        stream.Write(projectResult.WorkFile, 0, projectResult.WorkFile.Length)
                    End Using
                End If
            End If

            ' 位置計算用情報を取得します。
            Dim area As Rectangle = My.Computer.Screen.WorkingArea ' プライマリ スクリーンのワーキング エリアを取得します。
            Dim halfWidth As Integer = area.Width \ 2
            Dim height = area.Height
            Dim x = area.Width \ 2

            ' Every branch ends up using this work-path name, built with the same date pattern and
            ' arguments, so the file written or copied above is the one checked here.
            resultFileInfo = New FileInfo(Path.Combine(FileUtility.WorkPath.FullName, String.Format(My.Resources.ResultFileNameFormat, projectResult.TestResultRow.TestDate.ToString("yyyyMMdd_hhmmss"), projectResult.ProjectRow.Number, extension)))

            Dim officeManager As AbstractOfficeManager

            ' With no file, a manager is still chosen from the course's application extension, so
            ' that settings are prepared before the not-found message below.
            If resultFileInfo Is Nothing OrElse resultFileInfo.Exists = False Then
                officeManager = OfficeManagerFactory.GetManagerByFileExtension(AssemblyUtility.GetCourseApplicationExtension())
            Else
                officeManager = OfficeManagerFactory.GetManagerByFileName(resultFileInfo.Name)
            End If

            ' それぞれのSettingsWorkerにアプリ固有の設定処理を担わせる
            Select Case officeManager.ApplicationType
                Case ApplicationType.Excel2016
                    settingsWorker = New ExcelSettingsWorker()
                Case ApplicationType.Word2016
                    settingsWorker = New WordSettingsWorker()
                    wordStartupWorker = New WordStartupWorker()
                    wordStartupWorker.OfficeManager = officeManager
                Case ApplicationType.PowerPoint2016
                    settingsWorker = New PowerPointSettingsWorker()
            End Select

            If settingsWorker IsNot Nothing Then
                settingsWorker.InitializeSettings()
            End If

            ' The file is opened, messages are pumped, and the application is made visible.
            ' Closing messages are suppressed until the cleanup after the hidden dialog.
            If resultFileInfo IsNot Nothing AndAlso resultFileInfo.Exists Then
                officeManager.Open(resultFileInfo.FullName, Nothing, False)

                ' アプリケーションをアクティブにします.
                Application.DoEvents()
                officeManager.Visible = True
                officeManager.IsSuppressClosingMessage = True

                If wordStartupWorker IsNot Nothing Then
                    ' 設定した値をクリアします。
                    wordStartupWorker.InitializeStartup()
                End If
            Else
                ' This Return still runs the outer Finally, which finalizes settings and restores
                ' the cursor.
                MessageBox.Show(My.Resources.MessageResultFileNotFound, AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.ServiceNotification)
                Return
            End If
            ' The dialog is zero-sized, borderless, fully transparent and kept off the taskbar. It
            ' only blocks here until it closes, and IsModalParent makes WndProc refuse mouse
            ' activation of this form in the meantime.
            Using f As New ResultImagesForm()
                ' フォーム表示位置
                f.StartPosition = FormStartPosition.Manual
                f.DesktopLocation = New Point(0, 0)
                f.Width = 0
                f.Height = 0
                f.ShowInTaskbar = False
                f.Visible = False
                f.FormBorderStyle = FormBorderStyle.None
                ' アプリケーションを取得します。
                f.OfficeManager = officeManager

                ' アプリケーション終了時に画面消えてしまうためOpacityで透明化する
                f.Opacity = 0
                Me.Cursor = Cursors.Default
                ' モーダルの親設定
                IsModalParent = True

                f.ShowDialog(Me)

                ' モーダルの親設定
                IsModalParent = False

                ' 一度フォーカスを取得して離す
                Application.DoEvents()
            End Using
            ' Cleanup is best-effort. Word startup values are rolled back before the application
            ' quits, errors are ignored, and the closing-message suppression is always turned off.
            Me.Cursor = Cursors.WaitCursor
            Try
                ' Wordの場合、それぞれの設定後処理をする
                If wordStartupWorker IsNot Nothing Then
                    ' 設定した値をクリアします。
                    wordStartupWorker.RollbackStartup()
                End If

                ' アプリケーションを終了します.
                officeManager.Quit(True)
            Catch ex As Exception

            Finally
                officeManager.IsSuppressClosingMessage = False
            End Try

        Finally
            ' This runs after any failure, after the not-found Return, and after normal
            ' completion, so application settings changed by InitializeSettings are put back.
            If settingsWorker IsNot Nothing Then
                ' 変更したアプリケーション設定を元に戻す
                settingsWorker.FinalizeSettings()
            End If
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private tabsByTaskButtonClickType As Dictionary(Of TaskButtonClickType, MarkResultForm.Tabs)

    ''' <summary>
    ''' タスクボタンがクリックされたときのイベントハンドラです。
    ''' </summary>
    ''' <param name="sender">イベント送信オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub MainTestResultDetailPanel_TaskButtonClicked(sender As Object, e As TaskButtonClickEventArgs) Handles MainTestResultDetailPanel.TaskButtonClicked

        ' The map is built on the first task-button click, with two entries.
        If Me.tabsByTaskButtonClickType Is Nothing Then
            Me.tabsByTaskButtonClickType = New Dictionary(Of TaskButtonClickType, MarkResultForm.Tabs)
            Me.tabsByTaskButtonClickType.Add(TaskButtonClickType.ViewAnswer, MarkResultForm.Tabs.StanderdAnswer)
            Me.tabsByTaskButtonClickType.Add(TaskButtonClickType.ViewMovie, MarkResultForm.Tabs.StanderdAnswerMovie)
        End If

        Dim tasks = e.SelectedTasks

        ' Retry practises every selected task. ViewAnswer and ViewMovie use only the first one,
        ' which is Nothing when the selection is empty. Other click types do nothing.
        Select Case e.Clicktype
            Case TaskButtonClickType.Retry
                StartPracticeTest(New PracticeTestContent(Me._dataset, tasks))

            Case TaskButtonClickType.ViewAnswer
                ' 模範解答を表示する
                Dim adlg = AnswerForm.Instance
                ' The answer HTML is written before the shared AnswerForm instance receives its
                ' data and is shown modally.
                TestManager.Instance.OutputAnswerMethodHtml(tasks.FirstOrDefault)
                adlg.DataSource = tasks.FirstOrDefault
                adlg.ShowDialog(Me)           ' ShowDialogされるまで実際には表示されていない
                adlg.BringToFront()

            Case TaskButtonClickType.ViewMovie
                ' フリートライアル版の場合は動画サービスは利用できない
                If Main.IsTrial Then
                    MessageBox.Show(My.Resources.MessageTrialHasNoMovie, AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Else
                    MovieUtility.PlayMovie(tasks.FirstOrDefault)
                End If

            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' 学習するボタンがクリックされたときのイベントハンドラです。
    ''' </summary>
    ''' <param name="sender">イベント送信オブジェクト</param>
    ''' <param name="e">イベントパラメータ</param>
    Private Sub MainTestResultDetailPanel_StudyButton_Clicked(sender As Object, e As TestResultDetailPanel.StudyButtonClickEventArgs) Handles MainTestResultDetailPanel.StudyButton_Clicked
        ' Studying a section practises all of that section's task rows.
        StartPracticeTest(New PracticeTestContent(Me._dataset, e.Section.GetTaskRows()))
    End Sub
#End Region

#Region "PracticePanel"

    Private Sub MainPracticePanel_TryButtonClicked(sender As Object, e As TryButtonClickEventArgs) Handles MainPracticePanel.TryButtonClicked
        StartPracticeTest(New PracticeTestContent(Me._dataset, e.Tasks))
    End Sub

#End Region

    Private Sub MainPrintReportPanel_ReportPrinted(sender As Object, e As EventArgs)

        Me.ShowFront()
    End Sub

    ''' <summary>
    ''' Practice content opens the practice panel for its test instead of starting a test. Real
    ''' content is reset to its first project with no current task, and a random test is first
    ''' replaced by a new RealTestContent built from the dataset and test id.
    ''' </summary>
    Private Sub StartTest(sender As Object, e As TestPanel.TestSelectedEventArgs) Handles MainTestPanel.TestSelected
        If TypeOf e.TestContent Is PracticeTestContent Then
            Me.MainPracticePanel.DataSource = Me._dataset
            Me.MainPracticePanel.TestId = (DirectCast(e.TestContent, PracticeTestContent)).TestId
            Me.MainPracticePanel.BringToFront()
        Else
            Dim content = DirectCast(e.TestContent, RealTestContent)
            If content.Test.IsRandomTest Then
                content = New RealTestContent(Me._dataset, content.TestId)
            End If
            content.CurrentProjectIndex = 0
            content.CurrentTask = Nothing
            StartRealTest(content)
        End If
    End Sub

    ''' <summary>
    ''' The form is minimized, hidden, removed from the taskbar and given a tool-window border while
    ''' TestManager runs. ShowWindow undoes this when a test event arrives, and the cursor is reset
    ''' even if starting the test throws.
    ''' </summary>
    Private Sub StartPracticeTest(content As PracticeTestContent)
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.WindowState = FormWindowState.Minimized
            Me.Visible = False
            Me.ShowInTaskbar = False
            Me.FormBorderStyle = FormBorderStyle.FixedToolWindow

            TestManager.Instance.StartTestPractice(content)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The real test hides the form in the same way, and ShowWindow restores it afterwards.
    ''' </summary>
    Private Sub StartRealTest(content As RealTestContent)
        Try
            Me.Cursor = Cursors.WaitCursor
            Me.WindowState = FormWindowState.Minimized
            Me.Visible = False
            Me.ShowInTaskbar = False
            Me.FormBorderStyle = FormBorderStyle.FixedToolWindow

            TestManager.Instance.StartTestReal(content)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The form becomes topmost without moving or resizing, because of the NOMOVE and NOSIZE flags.
    ''' </summary>
    Private Sub ShowFront()
        User32APIUtility.SetWindowPos(Me.Handle, User32APIUtility.HWND_TOPMOST, 0, 0, 0, 0, User32APIUtility.SetWindowPosFlags.NOMOVE Or User32APIUtility.SetWindowPosFlags.NOSIZE)
    End Sub

    Private Sub ShowWindow()
        ' Each style change made in StartPracticeTest and StartRealTest is reversed, and the icon
        ' is applied again before the window is raised and forced to the foreground.
        Me.Show()
        Me.ShowInTaskbar = True
        Me.FormBorderStyle = FormBorderStyle.Sizable
        Me.ShowIcon = True
        Me.Icon = AssemblyUtility.GetResourceMosIcon(Nothing)
        Me.WindowState = FormWindowState.Normal
        Me.Focus()
        Me.BringToFront()
        User32APIUtility.SetForegroundWindow(Me.Handle)
        ' The style changes above make the windows anew, and remade windows need not keep the
        ' stacking of their controls, so the panels that overlap are raised again in their order.
        For Each panel As Control In {Me.MainPanel, Me.MainTestResultDetailPanel}
            ' The list is a snapshot because BringToFront reorders the collection during the loop.
            ' Raising the children in reverse keeps their order: for [A,B,C], raising C, then B,
            ' then A ends with [A,B,C] again.
            For Each child As Control In panel.Controls.Cast(Of Control)().Reverse().ToList()
                child.BringToFront()
            Next
        Next
    End Sub

    ''' <summary>
    ''' While the hidden result dialog is modal, a mouse activation is answered with MA_NOACTIVATE
    ''' and not passed to the base, so clicking this form does not activate it. All other messages,
    ''' and every message when IsModalParent is False, go to the base WndProc.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' 【Form.TopMostプロパティは真でSP結案結果画像表示]フォームは常にアクティブであるため、使用できない】
        If Me.IsModalParent Then
            Select Case m.Msg
                    ' Windowsメッセージの中でも、マウスによるウィンドウアクティブ化通知
                    ' アクティブにするためのマウス操作がされる都度発生するメッセージ
                Case WM_MOUSEACTIVATE
                    ' アクティブ化を拒否してMouseActive処理を終了させる
                    ' TopMost可変パターンによりフォームアクティブが抑制される不都合を回避
                    m.Result = New IntPtr(MA_NOACTIVATE)
                    Return
            End Select
        End If

        MyBase.WndProc(m)

    End Sub

End Class
