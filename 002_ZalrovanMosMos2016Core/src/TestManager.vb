' Runs one exam session for the course: it prepares question and resource files, opens them in the
' office application through an office manager, places a command panel under that window, and
' grades the work. Practice mode handles one task at a time and shows a result form after each
' grading. Real mode runs every project of a test under a timer, lets the user move between
' projects through a task-list page, and grades all tasks at once before saving the result into
' DataSource. The shared state is the current test content, the current office manager and the
' command and task-list forms. A session starts with StartTestPractice or StartTestReal, which
' call StartQuestion. HideWindows must save and quit the application before files are graded,
' reset or swapped for another project. Settings and startup workers are looked up by names built
' from test, project and task numbers, and are initialized before a question and finalized or
' rolled back after it.
Imports System.IO
Imports System.Threading
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office.Drawing
Imports DocumentFormat.OpenXml.Packaging

''' <summary>
''' COM visibility is needed because InitializeWindows and MakeTaskList hand this instance to the
''' task-list browser as ObjectForScripting. Script in the task-list page can then call public
''' members such as _taskList_TaskSelected.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)>
Public Class TestManager
    Const CommandFormHeight As Integer = 256
    ''' <summary>
    ''' Fixed once by the private constructor from the course file extension and name, and never
    ''' reassigned afterwards.
    ''' </summary>
    Private ReadOnly _courseApplication As CourseApplication

    ''' <summary>
    ''' Owner window for the command panel. HideWindows closes and disposes it, and ShowWindows
    ''' creates a new one before the panel is shown again.
    ''' </summary>
    Private WithEvents _dummyMainForm As Form = NewDummyMainForm()
    ''' <summary>
    ''' Declared WithEvents, so assigning a new CommandForm in ShowWindows reconnects every Handles
    ''' _command handler below to the new instance.
    ''' </summary>
    Private WithEvents _command As New CommandForm
    ''' <summary>
    ''' Created on demand by InitializeWindows or MakeTaskList. Its MarkResultClicked event drives
    ''' real-mode grading.
    ''' </summary>
    Private WithEvents _taskList As TaskListForm
    ''' <summary>
    ''' Set by StartTestPractice or StartTestReal. Practice-only and real-only code casts it to the
    ''' matching concrete type through CurrentPracticeTestContent and CurrentRealTestContent.
    ''' </summary>
    Private _currentTestContent As ITestContent
    ''' <summary>
    ''' Practice task being solved. MarkResult_Practice reads it back when grading.
    ''' </summary>
    Private _currentTask As MosDataSet.TaskRow
    ''' <summary>
    ''' Manager for the open office application. It is replaced on every StartQuestion_Practice or
    ''' StartQuestion_Real, and many methods dereference it without a null check.
    ''' </summary>
    Private _currentOfficeManager As AbstractOfficeManager
    ''' <summary>
    ''' Set when the command line holds /L or /l. _debugFilePath is filled only when a usable path
    ''' argument follows that switch.
    ''' </summary>
    Private _hasDebugFile As Boolean = False
    Private _debugFilePath As FileInfo = Nothing
    ''' <summary>
    ''' WithEvents again, so each new Timer created by ResetTimer is wired to _realModeTimer_Tick.
    ''' </summary>
    Private WithEvents _realModeTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Measures the real-mode elapsed time. Stopping and starting it keeps the total across pauses,
    ''' and ResetTimer replaces it to start again from zero.
    ''' </summary>
    Private _realModeStopwatch As Stopwatch

    ''' <summary>
    ''' Private so that the shared _instance below is the only object. The course application is
    ''' resolved here once, when the type is first used.
    ''' </summary>
    Private Sub New()
        _courseApplication = GetCourseApplication()
    End Sub

    ''' <summary>唯一のインスタンス</summary>
    Public Shared ReadOnly Property Instance As TestManager
        Get
            Return _instance
        End Get
    End Property
    Private Shared ReadOnly _instance As New TestManager()
    ''' <summary>
    ''' Shared flag that is True only while TileWindows runs, exposed through IsTiling.
    ''' </summary>
    Private Shared _isTiling As Boolean = False

    ''' <summary>
    ''' Cleared when a practice or real test starts, and set once the real-mode task list has been
    ''' opened.
    ''' </summary>
    Public Property IsEnabledPreviewPageButton As Boolean = False

    ''' <summary>現在のコース</summary>
    Public ReadOnly Property CourseApplication As CourseApplication
        Get
            Return _courseApplication
        End Get
    End Property

    Friend ReadOnly Property HasDebugFile As Boolean
        Get
            Return _hasDebugFile
        End Get
    End Property

    Friend ReadOnly Property DebugFilePath As FileInfo
        Get
            Return _debugFilePath
        End Get
    End Property

    Public Property DataSource As MosDataSet
    Public ReadOnly Property IsTiling As Boolean
        Get
            Return _isTiling
        End Get
    End Property

    ''' <summary>使用されているコースのオフィスアプリケーション種類を取得する</summary>
    Private Function GetCourseApplication() As CourseApplication
        ' The extension picks the application. For .xlsx and .docx, a course name containing the
        ' expert marker string selects the Ex variant. For example, .docx with that marker gives
        ' WordEx, and without it gives Word. Any extension not listed gives Unknown.
        Dim courseAppExt = AssemblyUtility.GetCourseApplicationExtension()
        Select Case courseAppExt
            Case ".xlsx"
                If AssemblyUtility.GetCourseName().Contains("エキスパート") Then
                    '「MOSテクニカルエキスパート」  +  [Excel]
                    Return CourseApplication.ExcelEx
                End If
                Return CourseApplication.Excel
            Case ".docx"
                If AssemblyUtility.GetCourseName().Contains("エキスパート") Then
                    '「MOSテクニカルエキスパート」  +  [Word]
                    Return CourseApplication.WordEx
                End If
                Return CourseApplication.Word
            Case ".pptx"
                Return CourseApplication.PowerPoint
            Case ".accdb"
                Return CourseApplication.Access
            Case Else
                Return CourseApplication.Unknown
        End Select
    End Function

    Public ReadOnly Property CurrentTestContent As ITestContent
        Get
            Return _currentTestContent
        End Get
    End Property

    ''' <summary>
    ''' Returns False when the office manager factory is not ready or the user cancels the
    ''' locked-file prompt, and True once the question is open. Any other exception is logged,
    ''' cleanup is attempted, and the exception is rethrown. hasResetTimer is passed only to the
    ''' real-mode path, and withSettingsWorker only decides whether the catch block finalizes the
    ''' course settings worker.
    ''' </summary>
    Private Function StartQuestion(hasResetTimer As Boolean, Optional withSettingsWorker As Boolean = True, Optional isSettingsWorkerRemoveOnly As Boolean = False) As Boolean
        If Not OfficeManagerFactory.IsReady() Then
            Return False
        End If
        ' The progress form runs on its own thread. _progressText is set before Start so that the
        ' thread reads the new text, and the Finally block clears _isProgresVisible, which ends
        ' that thread's loop.
        Dim prepareThread = New Thread(AddressOf ShowProgress)
        _progressText = "試験の準備を行っています..."
        prepareThread.Start()

        Dim settingsWorker As AbstractSettingsWorker = Nothing

        Try
            ' Practice mode clears the work folder before each start. If that throws, for example
            ' because a file is still open, the user is asked to retry or cancel, and Cancel makes
            ' the method return False.
            While True
                Try
                    ' ＰＶＣ使用のため、前回の結果ファイルを消す。これがないと「まだ処理中です。」と言われる。
                    If Me.CurrentTestContent.TestMode = TestMode.Practice Then
                        FileUtility.RemoveAllInWork()
                    End If
                    Exit While
                Catch ex As Exception
                    LogUtility.WriteException(ex, TraceEventType.Error, String.Empty)
                    If MessageBox.Show(
                        "ファイルが開かれているため、次のテストを開始できません。開いているファイルをすべて閉じてから OK ボタンを押してください。",
                        AssemblyUtility.GetResourceText(ResourceNames.MenuForm_Text),
                        MessageBoxButtons.RetryCancel,
                        MessageBoxIcon.Exclamation,
                        MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Cancel Then
                        Return False
                    End If
                End Try
            End While

            Debug.WriteLine($"CurrentTestContent.IsAlreadyBackupOfficeUiSettings: {Me.CurrentTestContent.IsAlreadyBackupOfficeUiSettings}")
            ' Backs up and deletes the office UI settings only once per content. AbortTest, reset
            ' and real-mode grading restore them and clear the flag, so the next start backs them
            ' up again.
            If Not Me.CurrentTestContent.IsAlreadyBackupOfficeUiSettings Then
                FileUtility.BackupOfficeUiSettings()
                FileUtility.DeleteOfficeUiSettings()
                Me.CurrentTestContent.IsAlreadyBackupOfficeUiSettings = True
            End If

            ' この PV での起動時に行うべきものを行う
            Select Case _currentTestContent.TestMode
                Case TestMode.Practice
                    StartQuestion_Practice(settingsWorker)
                Case TestMode.Real
                    StartQuestion_Real(settingsWorker, hasResetTimer)
            End Select

            _command.ShowFront()
            Return True

        Catch ex As Exception
            LogUtility.WriteException(ex, TraceEventType.Critical, "StartQuestion")
            MessageBox.Show(My.Resources.ErrorExceptionMessage, AssemblyUtility.GetResourceText(ResourceNames.MenuForm_Text), MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.ServiceNotification)

            ' On failure the application is quit without saving, and the course settings worker is
            ' finalized if one was created, before the exception goes to the caller.
            If _currentOfficeManager IsNot Nothing Then
                _currentOfficeManager.Quit(False)
            End If
            If settingsWorker Is Nothing = False Then
                If withSettingsWorker Then
                    settingsWorker.FinalizeSettings()
                End If
            End If
            Throw
        Finally
            _isProgresVisible = False
        End Try
    End Function

    ''' <summary>
    ''' Polled every 100 ms by the progress thread. Setting it to False from any thread closes the
    ''' progress form.
    ''' </summary>
    Private Shared _isProgresVisible As Boolean = False

    ''' <summary>
    ''' Runs on the thread started by StartQuestion and the grading, review and project-switch
    ''' handlers. The form is created and pumped with DoEvents on this thread, so it stays
    ''' responsive while the UI thread is busy preparing files.
    ''' </summary>
    Private Sub ShowProgress()
        _isProgresVisible = True
        Using form = New ProgressForm()
            form.ProgressLabel.Text = _progressText
            form.Show()
            form.BringToFront()

            While _isProgresVisible
                Thread.Sleep(100)
                Application.DoEvents()
            End While
            form.Close()
        End Using
    End Sub

    Private Shared _progressText As String = ""

    ''' <summary>
    ''' Does nothing while the office application shows a modal dialog. Otherwise it saves and quits
    ''' through HideWindows, finalizes settings workers, restores UI settings, deletes the working
    ''' files and raises TestAborted.
    ''' </summary>
    Private Sub AbortTest()
        If CheckOfficeApplicationDialog(False) = False Then
            Return
        End If

        HideWindows()
        If _currentTestContent.TestMode = TestMode.Practice Then
            FinalizeSettings(Me.CurrentPracticeTestContent.CurrentTask, True)
        Else
            ' In real mode, task workers are finalized only for projects whose settings workers
            ' actually ran. The test-wide workers are finalized once, on the first task of the
            ' first such project, because the flag is cleared right after. For example, with
            ' projects A and B both set up, A's first task gets withAll True and every other task
            ' gets False.
            For Each project As MosDataSet.ProjectRow In Me.CurrentRealTestContent.Projects
                If (CurrentRealTestContent.WasExecuteSettingWorkers(project) = True) Then
                    For Each task As MosDataSet.TaskRow In project.GetTaskRows()
                        FinalizeSettings(task, project.GetTaskRows().IndexOf(task) = 0 AndAlso Me.CurrentRealTestContent.WasExecuteSettingWorkerForTest)
                        If Me.CurrentRealTestContent.WasExecuteSettingWorkerForTest Then
                            Me.CurrentRealTestContent.WasExecuteSettingWorkerForTest = False
                        End If
                    Next
                End If
                ' Task statuses are cleared for every project, including projects that were never
                ' opened.
                For Each task As MosDataSet.TaskRow In project.GetTaskRows()
                    CurrentRealTestContent.TaskStatuses(task).Clear()
                Next
            Next
            CurrentRealTestContent.CurrentTask = Nothing
        End If

        FileUtility.RestoreOfficeUiSettings()
        CurrentTestContent.IsAlreadyBackupOfficeUiSettings = False

        ' Deletes the question file that HideWindows just saved, then the sub files and the
        ' resource copies left in the documents folder.
        If _currentTestContent.CurrentFile IsNot Nothing AndAlso _currentTestContent.CurrentFile.Exists Then
            _currentTestContent.CurrentFile.Delete()
        End If
        FileUtility.RemoveQuestionSubFiles(_currentTestContent)
        RemoveResourceFilesFromMyDocument()

        RaiseEvent TestAborted(_currentTestContent)
    End Sub

    ''' <summary>
    ''' Called from the timer tick once the limit has passed. The command panel is disabled so that
    ''' no button click can run while grading starts, and the Finally block enables it again.
    ''' </summary>
    Private Sub ArriveTimeLimit()
        Try
            _command.Enabled = False
            StopTimer()

            ' While a modal dialog stays open, the method waits in 100 ms steps and keeps pumping
            ' messages. The reminder message is shown again every 60000 ms of waiting, that is,
            ' every 600 polls, and the counter then starts over.
            If CheckOfficeApplicationDialog(True) = False Then
                Dim count = 0
                While _currentOfficeManager.HasModalWindow()
                    Thread.Sleep(100)
                    count += 100

                    If (count Mod 60000 = 0) Then
                        MessageBox.Show(AssemblyUtility.GetMessageText(MessageTypes.MessageOfficeDialogIsOpen), AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.ServiceNotification)
                        count = 0
                    End If
                    Windows.Forms.Application.DoEvents()
                End While
                MessageBox.Show(AssemblyUtility.GetMessageText(MessageTypes.MessageArrivedAtTimeLimitWithDialogClose),
                                    AssemblyUtility.GetApplicationName(Nothing),
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Information,
                                    MessageBoxDefaultButton.Button1,
                                    MessageBoxOptions.ServiceNotification)
            Else
                MessageBox.Show(AssemblyUtility.GetMessageText(MessageTypes.MessageArrivedAtTimeLimit),
                                    AssemblyUtility.GetApplicationName(Nothing),
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Information,
                                    MessageBoxDefaultButton.Button1,
                                    MessageBoxOptions.ServiceNotification)
            End If

            ' If the task list is visible, the office windows were already hidden and the work
            ' backed up by _command_TaskListClicked, so the task list only needs closing.
            ' Otherwise the same hide, back-up and file-housing steps are done here.
            If _taskList IsNot Nothing AndAlso _taskList.IsDisposed = False AndAlso _taskList.Visible Then
                _taskList.Close()
            Else
                Try
                    HideWindows()
                Catch ex As Exception
                End Try
                BackupWorkSettings(Me.CurrentRealTestContent.CurrentProject)
                FileUtility.HouseProjectFiles(Me.CurrentRealTestContent.CurrentProject)
            End If
            ' Reuses the task-list grading handler, with no sender or arguments, to grade every
            ' project and save the result before TestTimeLimitArrived is raised.
            _taskList_MarkResultClicked(Nothing, Nothing)

            RaiseEvent TestTimeLimitArrived(_currentTestContent)
        Finally
            _command.Enabled = True
        End Try
    End Sub

    <DebuggerStepThrough>
    Private Sub InitializeSubFileAndResourceFiles(task As MosDataSet.TaskRow, copiedFileNames As List(Of String), copyFileCommand As CopyFileCommandDelegate)
        If task.IsSubFileNameNull() = False AndAlso String.IsNullOrEmpty(task.SubFileName) = False Then
            Dim subFile = FileUtility.GetQuestionSubFileInfo(task)
            If subFile.Exists Then
                If copiedFileNames.Contains(subFile.Name) = False Then
                    Try
                        FileUtility.CopyToProjectFolder(subFile, task.ProjectRow)
                        copiedFileNames.Add(subFile.Name)
                    Catch ex As Exception
                    End Try
                End If
            End If
        End If

        Dim projectResource = FileUtility.GetResourceFileInfo(task)
        If projectResource.Exists Then
            Using zip = Compression.ZipFile.OpenRead(projectResource.FullName)
                Dim extractDir = New DirectoryInfo(Path.Combine(FileUtility.ResourcePath.FullName, Path.GetFileNameWithoutExtension(projectResource.Name)))
                Try
                    ' ExtractToDirectory throws when a file to extract already exists in the
                    ' target folder. That error is swallowed, so files left in the folder from an
                    ' earlier run are still copied below.
                    Compression.ZipFile.ExtractToDirectory(projectResource.FullName, extractDir.FullName)
                Catch ex As Exception
                End Try
                For Each sourceFile In extractDir.GetFiles()
                    If copiedFileNames.Contains(sourceFile.Name) Then
                        Continue For
                    End If
                    Try
                        sourceFile.CopyTo(Path.Combine(FileUtility.ResourcePath.FullName, sourceFile.Name), True)
                        copyFileCommand.Invoke(sourceFile, task.ProjectRow)
                        copiedFileNames.Add(sourceFile.Name)
                    Catch ex As Exception
                    End Try
                Next
                ' The folder is deleted a second time, through the VB file system API, when
                ' Refresh shows that DirectoryInfo.Delete left it in place.
                Try
                    extractDir.Delete(True)
                    extractDir.Refresh()
                    If extractDir.Exists Then
                        My.Computer.FileSystem.DeleteDirectory(extractDir.FullName, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                Catch ex As Exception
                End Try
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Runs the course-wide worker and then the worker for this test number. Either worker may be
    ''' absent, in which case it is skipped. isSettingsWorkerRemoveOnly switches from
    ''' InitializeSettings to RemoveSettings.
    ''' </summary>
    Private Sub InitializeSettingsTest(test As MosDataSet.TestRow, isSettingsWorkerRemoveOnly As Boolean)
        Dim settingsWorkerAllName = GetSettingsWorkerAllName()
        Dim settingsWorkerAll = AssemblyUtility.GetSettingsWorker(settingsWorkerAllName)
        If settingsWorkerAll IsNot Nothing Then
            If isSettingsWorkerRemoveOnly Then
                settingsWorkerAll.RemoveSettings()
            Else
                settingsWorkerAll.InitializeSettings()
            End If
        End If

        Dim testSettingsWorkerName = GetSettingsWorkerName(test)
        Dim testSettingsWorker = AssemblyUtility.GetSettingsWorker(testSettingsWorkerName)
        If testSettingsWorker IsNot Nothing Then
            If isSettingsWorkerRemoveOnly Then
                testSettingsWorker.RemoveSettings()
            Else
                testSettingsWorker.InitializeSettings()
            End If
        End If
    End Sub

    ''' <summary>
    ''' With withAll set, the course-wide and test-level workers run before the task's own worker,
    ''' in the same initialize-or-remove mode.
    ''' </summary>
    Private Sub InitializeSettings(task As MosDataSet.TaskRow, withAll As Boolean, isSettingsWorkerRemoveOnly As Boolean)
        If withAll Then
            InitializeSettingsTest(task.ProjectRow.TestRow, isSettingsWorkerRemoveOnly)
        End If

        Dim settingsWorkerName = GetSettingsWorkerName(task)
        Dim settingsWorker = AssemblyUtility.GetSettingsWorker(settingsWorkerName)
        If settingsWorker IsNot Nothing Then
            If isSettingsWorkerRemoveOnly Then
                settingsWorker.RemoveSettings()
            Else
                settingsWorker.InitializeSettings()
            End If
        End If
    End Sub

    Private Sub RestoreFromWorkSettings(task As MosDataSet.TaskRow)
        Dim settingsWorkerName = GetSettingsWorkerName(task)
        Dim settingsWorker = AssemblyUtility.GetSettingsWorker(settingsWorkerName)
        If settingsWorker IsNot Nothing Then
            settingsWorker.RestoreFromWorkSettings()
        End If
    End Sub

    ''' <summary>
    ''' Calls BackupWork for each task of the project. This is done before leaving a project, and
    ''' RestoreFromWorkSettings reads that backup when the project is opened again or graded.
    ''' </summary>
    Private Sub BackupWorkSettings(project As MosDataSet.ProjectRow)
        For Each task In project.GetTaskRows()
            BackupWorkSettings(task)
        Next
    End Sub

    Private Sub BackupWorkSettings(task As MosDataSet.TaskRow)
        Dim settingsWorkerName = GetSettingsWorkerName(task)
        Dim settingsWorker = AssemblyUtility.GetSettingsWorker(settingsWorkerName)
        If settingsWorker IsNot Nothing Then
            settingsWorker.BackupWork()
        End If
    End Sub

    ''' <summary>
    ''' Finalization goes in the reverse order of initialization: first the task worker, then, with
    ''' withAll, the course-wide and test workers, and last the course settings worker for the
    ''' application type. _currentOfficeManager must be set, because its ApplicationType is read
    ''' even after the application has quit.
    ''' </summary>
    Private Sub FinalizeSettings(task As MosDataSet.TaskRow, withAll As Boolean)
        Dim settingsWorkerName = GetSettingsWorkerName(task)
        Dim settingsWorker = AssemblyUtility.GetSettingsWorker(settingsWorkerName)
        If settingsWorker IsNot Nothing Then
            settingsWorker.FinalizeSettings()
        End If

        If withAll Then
            Dim settingsWorkerAllName = GetSettingsWorkerAllName()
            Dim settingsWorkerAll = AssemblyUtility.GetSettingsWorker(settingsWorkerAllName)
            If settingsWorkerAll IsNot Nothing Then
                settingsWorkerAll.FinalizeSettings()
            End If

            Dim testSettingsWorkerName = GetSettingsWorkerName(task.ProjectRow.TestRow)
            Dim testSettingsWorker = AssemblyUtility.GetSettingsWorker(testSettingsWorkerName)
            If testSettingsWorker IsNot Nothing Then
                testSettingsWorker.FinalizeSettings()
            End If
        End If

        Dim courseSettingsWorker As AbstractSettingsWorker = Nothing

        ' PowerPoint is included here as well as in the real-mode start, while practice mode
        ' starts course workers only for Excel2016 and Word2016.
        Select Case _currentOfficeManager.ApplicationType
            Case ApplicationType.Excel2016
                courseSettingsWorker = New ExcelSettingsWorker()
            Case ApplicationType.Word2016
                courseSettingsWorker = New WordSettingsWorker()
            Case ApplicationType.PowerPoint2016
                courseSettingsWorker = New PowerPointSettingsWorker()
        End Select

        If courseSettingsWorker IsNot Nothing Then
            courseSettingsWorker.FinalizeSettings()
        End If
    End Sub

    ''' <summary>
    ''' The course-wide settings worker name is a fixed string with no number in it.
    ''' </summary>
    Private Function GetSettingsWorkerAllName() As String
        Return "SettingsWorkerAll"
    End Function

    ''' <summary>
    ''' Test-level worker name, for example "SettingsWorker3" for test number 3.
    ''' </summary>
    Private Function GetSettingsWorkerName(testRow As MosDataSet.TestRow) As String
        Dim testNumber As Integer = testRow.Number
        Return $"SettingsWorker{testNumber.ToString()}"
    End Function

    ''' <summary>
    ''' Task-level name built from test, project and task numbers. Test 3, project 2, task 5 gives
    ''' "SettingsWorker3_2_5".
    ''' </summary>
    Private Function GetSettingsWorkerName(task As MosDataSet.TaskRow) As String
        Dim testNumber As Integer = task.ProjectRow.TestRow.Number
        Dim projectNumber As Integer = task.ProjectRow.Number
        Dim number As Integer = task.Number
        Return $"SettingsWorker{testNumber.ToString()}_{projectNumber.ToString()}_{number.ToString()}"
    End Function

    ''' <summary>
    ''' With withAll set, the course-wide and test startup workers start before the task's own
    ''' worker. Each worker receives the current office manager and is skipped when no worker has
    ''' that name.
    ''' </summary>
    Private Sub InitializeStartup(task As MosDataSet.TaskRow, withAll As Boolean)
        If withAll Then
            Dim startupWorkerAllName = GetStartupWorkerAllName()
            Dim startupWorkerAll = AssemblyUtility.GetStartupWorker(startupWorkerAllName, _currentOfficeManager)
            If startupWorkerAll IsNot Nothing Then
                startupWorkerAll.InitializeStartup()
            End If

            Dim testStartupWorkerName = GetStartupWorkerName(task.ProjectRow.TestRow)
            Dim testStartupWorker = AssemblyUtility.GetStartupWorker(testStartupWorkerName, _currentOfficeManager)
            If testStartupWorker IsNot Nothing Then
                testStartupWorker.InitializeStartup()
            End If
        End If

        Dim startupWorkerName = GetStartupWorkerName(task)
        Dim startupWorker = AssemblyUtility.GetStartupWorker(startupWorkerName, _currentOfficeManager)
        If startupWorker IsNot Nothing Then
            startupWorker.InitializeStartup()
        End If
    End Sub

    ''' <summary>
    ''' Rolls back in the reverse order of InitializeStartup: the task worker first, then the
    ''' course-wide and test workers.
    ''' </summary>
    Private Sub FinalizeStartup(task As MosDataSet.TaskRow, withAll As Boolean)
        Dim startupWorkerName = GetStartupWorkerName(task)
        Dim startupWorker = AssemblyUtility.GetStartupWorker(startupWorkerName, _currentOfficeManager)
        If startupWorker IsNot Nothing Then
            startupWorker.RollbackStartup()
        End If
        If withAll Then
            Dim startupWorkerAllName = GetStartupWorkerAllName()
            Dim startupWorkerAll = AssemblyUtility.GetStartupWorker(startupWorkerAllName, _currentOfficeManager)
            If startupWorkerAll IsNot Nothing Then
                startupWorkerAll.RollbackStartup()
            End If
            Dim testStartupWorkerName = GetStartupWorkerName(task.ProjectRow.TestRow)
            Dim testStartupWorker = AssemblyUtility.GetStartupWorker(testStartupWorkerName, _currentOfficeManager)
            If testStartupWorker IsNot Nothing Then
                testStartupWorker.RollbackStartup()
            End If
        End If
    End Sub

    Private Function GetStartupWorkerAllName() As String
        Return "StartupWorkerAll"
    End Function

    Private Function GetStartupWorkerName(testRow As MosDataSet.TestRow) As String
        Dim testNumber As Integer = testRow.Number
        Return $"StartupWorker{testNumber.ToString()}"
    End Function

    ''' <summary>
    ''' Unlike the settings-worker name, this name has no project number and pads the task number to
    ''' two digits. Test 3, task 5 gives "StartupWorker3_05".
    ''' </summary>
    Private Function GetStartupWorkerName(task As MosDataSet.TaskRow) As String
        Dim testNumber As Integer = task.ProjectRow.TestRow.Number
        Dim number As Integer = task.Number
        Return $"StartupWorker{testNumber.ToString()}_{number.ToString("00")}"
    End Function

    Friend Sub OutputAnswerMethodHtml(tasks As MosDataSet.TaskRow)
        Dim taskList = New List(Of MosDataSet.TaskRow)
        taskList.Add(tasks)
        OutputAnswerMethodHtml(taskList)
    End Sub

    ''' <summary>
    ''' Builds an answer data set for the given tasks and turns it into the answer-method HTML
    ''' through AnswerMethod.xslt. The data set is disposed once the file is written.
    ''' </summary>
    Friend Sub OutputAnswerMethodHtml(tasks As List(Of MosDataSet.TaskRow))
        Using anserDataSet = DataSetUtility.NewAnswerDataSet(DataSource, tasks)
            Dim xsltFile = FileUtility.GetSourceFileInfo("AnswerMethod.xslt")
            Dim htmlFile = FileUtility.GetAnswerMethodFileInfo()
            DataSetUtility.OutputHtmlFile(anserDataSet, xsltFile, htmlFile)
        End Using
    End Sub

#Region "練習問題"

    ''' <summary>
    ''' For each file in ResourcePath, removes the file of the same name from the documents folder.
    ''' The file the office manager currently targets is skipped. A failure asks the user to retry
    ''' or cancel: Retry repeats the same file and Cancel abandons the remaining files.
    ''' </summary>
    Private Sub RemoveResourceFilesFromMyDocument()
        Dim resourceFiles As FileInfo() = FileUtility.ResourcePath.GetFiles()
        For Each resourceFile In resourceFiles
            Do
                Try
                    If _currentOfficeManager.TargetFile IsNot Nothing _
                        AndAlso FileUtility.ResourceFileInDocument(resourceFile).FullName.Equals(_currentOfficeManager.TargetFile.FullName) Then
                        ' Continue For leaves the inner Do loop as well and moves on to the next
                        ' resource file.
                        Continue For
                    End If

                    FileUtility.SameNameFileRemoveFromMyDocument(resourceFile)
                    Exit Do
                Catch ex As Exception
                    If MessageBox.Show(AssemblyUtility.GetMessageText(MessageTypes.MessageTestFileUsed),
                                        AssemblyUtility.GetResourceText(ResourceNames.MenuForm_Text),
                                        MessageBoxButtons.RetryCancel,
                                        MessageBoxIcon.Exclamation,
                                        MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Cancel Then
                        Return
                    End If
                End Try
            Loop
        Next
    End Sub

#End Region

#Region "サブルーチン"

#Region "本番モード"

    ''' <summary>
    ''' Has no effect in practice mode. It replaces the timer, with a 100 ms tick, and the stopwatch
    ''' with new ones, so the elapsed time goes back to zero. Neither is started here, so StartTimer
    ''' must follow.
    ''' </summary>
    Friend Sub ResetTimer()
        If _currentTestContent.TestMode = TestMode.Practice Then
            Return
        End If
        If _realModeTimer IsNot Nothing Then
            _realModeTimer.Stop()
            _realModeTimer.Dispose()
        End If
        _realModeTimer = New System.Windows.Forms.Timer
        _realModeTimer.Interval = 100
        _realModeStopwatch = New Stopwatch
    End Sub
    ''' <summary>
    ''' Pauses both the tick and the elapsed-time count without losing the time counted so far.
    ''' </summary>
    Friend Sub StopTimer()
        If _currentTestContent.TestMode = TestMode.Practice Then
            Return
        End If
        If _realModeTimer IsNot Nothing Then
            _realModeTimer.Stop()
        End If
        If _realModeStopwatch IsNot Nothing Then
            _realModeStopwatch.Stop()
        End If
    End Sub

    Friend Sub StartTimer()
        If _currentTestContent.TestMode = TestMode.Practice Then
            Return
        End If
        If _realModeTimer IsNot Nothing Then
            _realModeTimer.Start()
        End If
        If _realModeStopwatch IsNot Nothing Then
            _realModeStopwatch.Start()
        End If
    End Sub

#End Region

#Region "共通"

    ''' <summary>
    ''' Hidden owner form used when showing the command panel. It has no taskbar entry and a
    ''' tool-window border.
    ''' </summary>
    Private Function NewDummyMainForm() As Form
        Dim mainForm = New Form
        mainForm.ShowInTaskbar = False
        mainForm.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Return mainForm
    End Function

    ''' <summary>
    ''' Stops the timer, saves the open files, rolls back startup workers, quits the application and
    ''' closes or disposes every exam window. The method gives True when it completes, and any
    ''' exception reaches the caller.
    ''' </summary>
    Private Function HideWindows(Optional withStopTimer As Boolean = True) As Boolean
        StopTimer()

        'オフィスアプリケーション 非表示 ・消去処理        
        If _currentOfficeManager IsNot Nothing Then

            If _currentOfficeManager.IsNeedReTile() Then
                TileWindows()
                Application.DoEvents()
                _currentOfficeManager.Refresh()
                Application.DoEvents()
            End If
            ' With no current file yet, the document is saved by the application itself, and the
            ' first saved file becomes the current file. If nothing was saved, CurrentFile stays
            ' Nothing and InitializeWindows will later open a blank document.
            If _currentTestContent.CurrentFile Is Nothing Then
                Dim savedQuestionFiles = _currentOfficeManager.SaveWithOutFile()
                If 0 < savedQuestionFiles.Count Then
                    _currentTestContent.CurrentFile = savedQuestionFiles(0)
                End If
            Else
                _currentOfficeManager.Save(_currentTestContent.CurrentFile.FullName)
            End If

            If _currentTestContent.CurrentSubFiles IsNot Nothing Then
                For Each subFile In _currentTestContent.CurrentSubFiles
                    _currentOfficeManager.Save(subFile.FullName)
                Next
            End If

            ' The manager's last status is stored per project, so that InitializeWindows can
            ' reopen the project in the same state after a project switch.
            If _currentTestContent.TestMode = TestMode.Real Then
                Dim realTestContent = CType(_currentTestContent, RealTestContent)
                realTestContent.LastStatuses(realTestContent.CurrentProject) = _currentOfficeManager.LastStatus
            End If
        End If
        ' Practice mode rolls back everything for its one task. Real mode rolls back the workers
        ' of every task in every project, with withAll on the first task of each project.
        If _currentTestContent.TestMode = TestMode.Practice Then
            FinalizeStartup(CType(_currentTestContent, PracticeTestContent).CurrentTask, True)
        Else
            For Each project In CType(_currentTestContent, RealTestContent).Projects
                For Each task In project.GetTaskRows()
                    FinalizeStartup(task, project.GetTaskRows().IndexOf(task) = 0)
                Next
            Next
        End If

        _currentOfficeManager.Quit(False)

        Application.DoEvents()

        If _taskList IsNot Nothing AndAlso _taskList.IsDisposed = False Then
            _taskList.Close()
        End If

        AnswerForm.Instance.Hide()

        Application.DoEvents()

        ' The owner of the command panel is disposed here, and the panel with it; ShowWindows makes
        ' new ones before showing the panel again. (Mono only unhooks an owned form, whose window
        ' is then lost, so the panel is disposed by name.)
        _command.Dispose()
        _dummyMainForm.Close()
        _dummyMainForm.Dispose()

        Application.DoEvents()

        Return True
    End Function

    ''' <summary>
    ''' Opens the question file, or a blank document when the file is missing, then each existing
    ''' sub file, with the given last status. It then tiles the windows and points the command panel
    ''' and the task list at their HTML files, which must already have been written.
    ''' </summary>
    Private Sub InitializeWindows(questionFile As FileInfo, subFiles As List(Of FileInfo), Optional lastStatus As AbstractOfficeManager.AbstractStatus = Nothing)
        'オフィスアプリケーション 初期化ウィンドウ表示処理        
        If questionFile Is Nothing OrElse questionFile.Exists = False Then
            Debug.WriteLine($"questionFile Is Nothing : {questionFile?.FullName}")
            _currentOfficeManager.OpenWithOutFile(lastStatus)
        Else
            _currentOfficeManager.Open(questionFile.FullName, lastStatus, True)
        End If
        If subFiles IsNot Nothing Then
            For Each subFile In subFiles
                If subFile.Exists Then
                    _currentOfficeManager.Open(subFile.FullName, lastStatus, True)
                End If
            Next
        End If
        TileWindows()

        _command.NavigationUrl = FileUtility.GetInstructionsFileInfo().FullName

        If _taskList Is Nothing OrElse _taskList.IsDisposed Then
            _taskList = New TaskListForm
            _taskList.MainWebBrowser.ObjectForScripting = Me
        End If
        _taskList.NavigationUrl = FileUtility.GetTaskListFileInfo().FullName
    End Sub

    ''' <summary>
    ''' Relies on the VB6 compatibility conversion for the screen. At 96 DPI one pixel is 15 twips,
    ''' and dividing twips by 20 (72/1440) gives points.
    ''' </summary>
    Public Shared Function PixelsToTwipsX(x As Double) As Double
        Return Compatibility.VB6.Support.PixelsToTwipsX(x)
    End Function

    Public Shared Function PixelsToTwipsY(y As Double) As Double
        Return Compatibility.VB6.Support.PixelsToTwipsY(y)
    End Function

    ''' <summary>
    ''' Gives the office window the full width and the top 75 percent of the working area, rounded
    ''' up, and the command panel the rest below it. For a 1920x1050 area, the question height is
    ''' ceil(787.5) = 788 and the panel gets 262 pixels.
    ''' </summary>
    Private Sub TileWindows()
        _isTiling = True
        Try
            ' 問題画面と解答画面のサイズ
            Dim screenBounds As Rectangle = My.Computer.Screen.WorkingArea

            Dim questionSize As New Size(screenBounds.Width, CInt(System.Math.Ceiling(screenBounds.Height * 0.75)))
            Dim answerSize As New Size(screenBounds.Width, screenBounds.Height - questionSize.Height)

            Application.DoEvents()

            Dim location As Point
            ' まず表示前の設定

            ' 通常問題画面
            _currentOfficeManager.WindowState = FormWindowState.Normal
            location = New Point(0, 0)
            location.Offset(screenBounds.Location)
            ' Office window positions and sizes are in points. For example, at 96 DPI a 1920-pixel
            ' width becomes 28800 twips and then 1440 points.
            _currentOfficeManager.Left = CInt(PixelsToTwipsX(location.X) * 72 / 1440)                'ポイント変換アプリの仕様によって端点の合わせ込み。VB6.0互換
            _currentOfficeManager.Top = CInt(PixelsToTwipsX(location.Y) * 72 / 1440)                'ポイント変換アプリの仕様によって端点の合わせ込み。VB6.0互換
            _currentOfficeManager.Width = CInt(PixelsToTwipsX(screenBounds.Width) * 72 / 1440)      'PV間で幅がズレるため、左上Version Double 72/1440を使用。VB6.0互換
            Dim height = PixelsToTwipsY(questionSize.Height)
            _currentOfficeManager.Height = CInt(System.Math.Ceiling(height * 72 / 1440))                   'PV間でサイズがズレるため、左上Version Double 72/1440を使用。VB6.0互換

            ' The Excel manager's window is made two points larger in both directions than the
            ' computed size.
            If TypeOf _currentOfficeManager Is Excel16Manager Then
                _currentOfficeManager.Height += 2
                _currentOfficeManager.Width += 2
            End If
            _currentOfficeManager.Visible = True
            Application.DoEvents()
            Dim _TestMode = _currentTestContent.TestMode
            Dim isNeedResultImageForm = (_TestMode = TestMode.Real)
            ' ShowWindows is asked to suspend the panel's layout. The ResumeLayout call below
            ' comes after the location and size have been set.
            ShowWindows(isNeedResultImageForm, True)

            ' CommandForm の配置
            location = New Point(0, questionSize.Height)
            location.Offset(screenBounds.Location)

            Dim osv = NtDllAPIUtility.GetOsVersionByRtlGetVersion()

            With _command
                .CourseName = "プロジェクト"
                .TestMode = _TestMode
                .Location = location
                .Size = answerSize
                .ResumeLayout()
                _currentOfficeManager.Activate()
            End With

        Finally
            If _command IsNot Nothing Then
                _command.ShowFront()
                _command.Activate()
                Application.DoEvents()
                _command.Refresh()
            End If

            _isTiling = False
        End Try
    End Sub

    ''' <summary>
    ''' Recreates the owner form and the command panel when HideWindows has disposed them. A panel
    ''' that cannot take focus is shown again, owned by the dummy form. isNeedResultImageForm plays
    ''' no part in this body.
    ''' </summary>
    Private Sub ShowWindows(isNeedResultImageForm As Boolean, Optional hasSuspend As Boolean = False)
        'フォームが削除されたなら作り直し
        If _dummyMainForm Is Nothing OrElse _dummyMainForm.IsDisposed Then
            _dummyMainForm = NewDummyMainForm()
        End If

        If _command.CanFocus = False Then
            If _command Is Nothing OrElse _command.IsDisposed Then
                'フォームが削除されたなら作り直し
                _command = New CommandForm
            End If
            ' レイアウト処理を一時保留して予期せぬレイアウトへの変更を防ぎます
            If hasSuspend Then
                _command.SuspendLayout()
            End If
            _command.Show(_dummyMainForm)
        End If
        _command.WindowState = FormWindowState.Normal
    End Sub

#End Region

#End Region

#Region "コマンドボタンイベント処理"

    Private Sub _command_AbortTestClicked(sender As Object, e As EventArgs) Handles _command.AbortTestClicked
        AbortTest()
    End Sub

    ''' <summary>
    ''' Restarts the current question from fresh copies, unless a modal dialog is open. The timer is
    ''' not reset, so in real mode the elapsed time keeps counting through the reset.
    ''' </summary>
    Private Sub _command_ResetClicked(sender As Object, e As EventArgs) Handles _command.ResetClicked
        If CheckOfficeApplicationDialog(False) = False Then
            Return
        End If

        StopTimer()
        ' 今起動されているオフィスアプリケーションを終了し、テンプレートをコピーし直す
        'オフィスアプリケーション 非表示 ・消去処理
        If HideWindows() = False Then
            StartTimer()
            Return
        End If

        ' In real mode, only the current project is reset. Its task workers are finalized without
        ' the test-level workers, and its flag is cleared so that InitializeFiles_RealMode runs
        ' them again. Its saved last status is dropped, so the document reopens fresh. Its files
        ' are copied again from the source.
        If _currentTestContent.TestMode = TestMode.Practice Then
            FinalizeSettings(CType(_currentTestContent, PracticeTestContent).CurrentTask, True)
        Else
            Dim realTestContent = CType(_currentTestContent, RealTestContent)
            Dim project As MosDataSet.ProjectRow = realTestContent.CurrentProject
            If (CurrentRealTestContent.WasExecuteSettingWorkers(project) = True) Then
                For Each task In project.GetTaskRows()
                    FinalizeSettings(task, False)
                Next
                CurrentRealTestContent.WasExecuteSettingWorkers(project) = False
            End If
            If CurrentRealTestContent.LastStatuses(project) IsNot Nothing Then
                CurrentRealTestContent.LastStatuses(project) = Nothing
            End If
            FileUtility.RemoveProjectFiles(project)
            FileUtility.RemoveQuestionFiles(_currentTestContent)
            FileUtility.RemoveQuestionSubFiles(_currentTestContent)
            InitializeFiles_RealModeAwake(project)
            For Each task In project.GetTaskRows()
                realTestContent.TaskStatuses(task).Clear()
            Next
            realTestContent.CurrentTask = Nothing
        End If
        ' Restoring the UI settings and clearing the flag makes StartQuestion back them up and
        ' delete them again, as on a first start.
        If CurrentTestContent.TestMode = TestMode.Practice Then
            FileUtility.RestoreOfficeUiSettings()
            CurrentTestContent.IsAlreadyBackupOfficeUiSettings = False
        End If

        If StartQuestion(False, True, True) = False Then
            RaiseEvent TestAborted(_currentTestContent)
        End If
    End Sub

    Private Sub _command_TileClicked(sender As Object, e As EventArgs) Handles _command.TileClicked
        TileWindows()
    End Sub

    ''' <summary>
    ''' Pausing hides the office application and stops the timer, and resuming shows it and starts
    ''' the timer again.
    ''' </summary>
    Private Sub _command_PauseTestClicked(sender As Object, e As CommandForm.PauseTestClickedEventArgs) Handles _command.PauseTestClicked
        If e.IsPause Then
            StopTimer()
            _currentOfficeManager.Visible = False
        Else
            StartTimer()
            _currentOfficeManager.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Practice grading. Real mode grades from the task list instead. When this handler is reached
    ''' in real mode, the thrown exception is caught here, and the user is taken out with
    ''' TestFinished(Nothing).
    ''' </summary>
    Private Sub _command_MarkResultClicked(sender As Object, e As EventArgs) Handles _command.MarkResultClicked
        If CheckOfficeApplicationDialog(False) = False Then
            Return
        End If
        StopTimer()
        Dim prepareThread = New Thread(AddressOf ShowProgress)
        _progressText = "採点を行っています..."
        prepareThread.Start()

        Try
            ' オフィスアプリケーション 非表示処理
            HideWindows()

            ' 各コースの採点処理を呼ぶ
            Select Case _currentTestContent.TestMode
                Case TestMode.Practice
                    MarkResult_Practice()
                Case TestMode.Real
                    ' 本番モードでは使わない。
                    Throw New Exception("_command.MarkResultClickedに本番モードから来てしまっている。")
            End Select
        Catch ex As Exception
            _isProgresVisible = False
            LogUtility.WriteException(ex, TraceEventType.Critical, "採点ボタン押下後処理中例外")
            RaiseEvent TestFinished(Nothing)
        End Try
    End Sub

    Private Sub _command_MoviePlayed(sender As Object, e As EventArgs) Handles _command.MoviePlayed
        Application.DoEvents()
        _command.ShowFront()
    End Sub

#End Region

#Region "関数"

    <DebuggerStepThrough>
    Private Function GetRelFiles(workFile As FileInfo) As List(Of FileInfo)
        Dim result = New List(Of FileInfo)
        Select Case workFile.Extension
            Case ".docx"
                Using doc = New WordprocessingDocument(workFile)
                    For index As Integer = 1 To 50
                        Try
                            Dim uriObj = doc.Document.MainDocumentPart.GetReferenceRelationship($"rId{index}").Uri
                            Dim fileName = uriObj.OriginalString
                            If fileName.StartsWith("file://") Then Continue For

                            Dim targetFilePath = Path.Combine(workFile.DirectoryName, fileName)
                            Dim targetFile = New FileInfo(targetFilePath)
                            If targetFile.Exists Then
                                result.Add(targetFile)
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End Using
            Case ".pptx"
                Using doc = New PresentationDocument(workFile)
                    For index As Integer = 1 To 50
                        Try
                            Dim uriObj = doc.Document.PresentationPart.GetReferenceRelationship($"rId{index}").Uri
                            Dim fileName = uriObj.OriginalString
                            If fileName.StartsWith("file://") Then Continue For

                            Dim targetFilePath = Path.Combine(workFile.DirectoryName, fileName)
                            Dim targetFile = New FileInfo(targetFilePath)
                            If targetFile.Exists Then
                                result.Add(targetFile)
                            End If
                        Catch ex As Exception
                        End Try
                    Next
                End Using
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Finds the verifier for the task and throws InvalidOperationException when there is none. It
    ''' creates a new TaskResult row without adding it to its table, and fills IsSuccess from the
    ''' verifier's check of the current files.
    ''' </summary>
    Private Function Verify(taskRow As MosDataSet.TaskRow) As MosDataSet.TaskResultRow
        Dim verifier = VerifierFactory.GetVerifier(taskRow)
        If verifier Is Nothing Then
            Throw New InvalidOperationException($"Verifierクラス が存在しません。 現在のProject:{taskRow.ProjectRow.Number}, Task:{taskRow.Number} 用のVerifierクラスを Verifier\Test{taskRow.ProjectRow.TestRow.Number}\ に作成してください。")
        End If

        Dim result = DataSource.TaskResult.NewTaskResultRow()
        result.Number = taskRow.Number
        result.TaskId = taskRow.Id

        Dim currentFile As FileInfo
        Dim currentSubFiles As List(Of FileInfo)
        ' Practice mode checks the files recorded on the content. Real mode locates the project's
        ' test file in its document folder and looks for every sub file in that same folder.
        If CurrentTestContent.TestMode = TestMode.Practice Then
            currentFile = FileUtility.GetFileInfoPriorityOne(_currentTestContent.CurrentFile)
            currentSubFiles = New List(Of FileInfo)
            For Each subFile In _currentTestContent.CurrentSubFiles
                currentSubFiles.Add(FileUtility.GetFileInfoPriorityOne(subFile))
            Next
        Else
            Dim docFile = FileUtility.GetTestFileInfo(taskRow.ProjectRow)
            Dim srcDir = FileUtility.GetDocumentDirectory(docFile)
            currentFile = New FileInfo(Path.Combine(srcDir.FullName, docFile.Name))
            Dim files = FileUtility.GetTestSubFileInfoList(taskRow.ProjectRow)
            currentSubFiles = New List(Of FileInfo)
            For Each file In files
                Dim subDir = FileUtility.GetDocumentDirectory(file)
                Dim subFile = New FileInfo(Path.Combine(srcDir.FullName, file.Name))
                currentSubFiles.Add(subFile)
            Next
        End If
        result.IsSuccess = verifier.isSuccess(taskRow, currentFile, currentSubFiles, _currentTestContent.TestMode)

        Return result
    End Function

    ''' <summary>
    ''' Shows the time left as the limit minus the elapsed time on the command panel and the task
    ''' list. For a 50-minute limit the threshold is 3,000,000 ms, so at 49:30 elapsed 0:30 remains.
    ''' Once elapsed time passes the threshold, ArriveTimeLimit stops the timer, so the limit is
    ''' handled once.
    ''' </summary>
    Private Sub _realModeTimer_Tick(sender As Object, e As EventArgs) Handles _realModeTimer.Tick
        Dim minutes = AssemblyUtility.GetRealModeTimeLimit()
        Dim timeLimit As Long = minutes * 60 * 1000
        Dim remainingTimeSpan = New TimeSpan(0, minutes, 0).Subtract(_realModeStopwatch.Elapsed)
        _command.RequiredTime = remainingTimeSpan
        If _taskList IsNot Nothing Then
            _taskList.RequiredTime = remainingTimeSpan
        End If

        If timeLimit < _realModeStopwatch.ElapsedMilliseconds Then
            ArriveTimeLimit()
        End If
    End Sub

    ''' <summary>
    ''' Returns False after telling the user to close the office application's open dialog, with a
    ''' time-limit wording when isTimeLimit is set. Returns True when no modal window is open.
    ''' </summary>
    Friend Function CheckOfficeApplicationDialog(isTimeLimit As Boolean) As Boolean
        If _currentOfficeManager.HasModalWindow() Then
            If (isTimeLimit) Then
                MessageBox.Show(AssemblyUtility.GetMessageText(MessageTypes.MessageOfficeDialogIsOpenAndTimeLimit),
                                AssemblyUtility.GetApplicationName(Nothing),
                                MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1,
                                MessageBoxOptions.ServiceNotification)
            Else
                MessageBox.Show(AssemblyUtility.GetMessageText(MessageTypes.MessageOfficeDialogIsOpen),
                                AssemblyUtility.GetApplicationName(Nothing),
                                MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1,
                                MessageBoxOptions.ServiceNotification)
            End If
            Return False
        End If
        Return True
    End Function

#End Region

#Region "イベント"

    ''' <summary>テストが終了した</summary>
    Public Event TestFinished(testContent As ITestContent)

    ''' <summary>テストが中止された</summary>
    Public Event TestAborted(testContent As ITestContent)

    ''' <summary>テストの制限時間になった</summary>
    Public Event TestTimeLimitArrived(testContent As ITestContent)

    ''' <summary>テストがエラーにより中止された</summary>
    Public Event TestErrored(testContent As ITestContent)

#End Region

#Region "練習プロジェクト"

    ''' <summary>
    ''' Valid only while the current content is a PracticeTestContent. In real mode the cast would
    ''' throw.
    ''' </summary>
    Private ReadOnly Property CurrentPracticeTestContent As PracticeTestContent
        Get
            Return CType(_currentTestContent, PracticeTestContent)
        End Get
    End Property

    ''' <summary>
    ''' Stores the content, reads the debug switch and starts the first question. TestAborted is
    ''' raised when StartQuestion gives False.
    ''' </summary>
    Public Sub StartTestPractice(content As PracticeTestContent)
        _currentTestContent = content

        Dim debugOptionIndex = -1
        debugOptionIndex = -1
        ' The argument after /L or /l becomes the debug file, unless it is missing, blank or
        ' another switch. For "/L answer.docx" the debug path is answer.docx. For "/L /X" the flag
        ' is set but no path is stored, so the normal question file is used.
        If Main.CommandLineArgs.Contains("/L") Then
            debugOptionIndex = Main.CommandLineArgs.IndexOf("/L")
        ElseIf Main.CommandLineArgs.Contains("/l") Then
            debugOptionIndex = Main.CommandLineArgs.IndexOf("/l")
        End If
        If -1 < debugOptionIndex Then
            _hasDebugFile = True
            Dim filePathIndex = debugOptionIndex + 1
            Dim filePathCandinate As String = String.Empty
            If Main.CommandLineArgs.Count > filePathIndex Then
                filePathCandinate = Main.CommandLineArgs(filePathIndex)
            End If
            If Not String.IsNullOrWhiteSpace(filePathCandinate) AndAlso Not filePathCandinate.StartsWith("/") Then
                _debugFilePath = New FileInfo(filePathCandinate)
            End If
        Else
            _hasDebugFile = False
        End If

        IsEnabledPreviewPageButton = False
        If StartQuestion(True) = False Then
            RaiseEvent TestAborted(_currentTestContent)
        End If
    End Sub

    ''' <summary>
    ''' Writes the instructions and answer HTML for this single task and copies the question file,
    ''' sub file and resources into the documents folder. It then runs the settings workers,
    ''' including the course-wide and test workers, and returns the copied question file.
    ''' </summary>
    Private Function InitializeFiles_PracticeMode(task As MosDataSet.TaskRow) As FileInfo
        Dim tasks = New List(Of MosDataSet.TaskRow)
        tasks.Add(task)
        OutputInstunctionsHtmlPractice(tasks)
        OutputAnswerMethodHtml(tasks)

        Dim questionFile = FileUtility.GetQuestionFileInfo(task)
        ' The debug file is copied in and then renamed to the question file's name, so later steps
        ' that look the question file up by name find the debug file.
        If _hasDebugFile AndAlso _debugFilePath IsNot Nothing Then
            Dim questionFileName = questionFile.Name
            questionFile = FileUtility.CopyToMyDocument(_debugFilePath)
            questionFile.MoveTo(Path.Combine(questionFile.DirectoryName, questionFileName))
        Else
            questionFile = FileUtility.CopyToMyDocument(questionFile)
        End If
        Dim subQuestionFile = FileUtility.GetQuestionSubFileInfo(task)
        If subQuestionFile IsNot Nothing Then
            FileUtility.CopyToMyDocument(subQuestionFile)
        End If

        InitializeSubFileAndResourceFiles(task, New List(Of String), AddressOf FileUtility.CopyToMyDocument)
        InitializeSettings(task, True, False)

        Return questionFile
    End Function

    Private Sub InitializeStartup_PracticeMode(task As MosDataSet.TaskRow)
        InitializeStartup(task, True)
    End Sub

    Private Sub OutputInstunctionsHtmlPractice(tasks As List(Of MosDataSet.TaskRow))
        Using instructionsDataSet = DataSetUtility.NewInstructionsDataSet(DataSource, tasks)
            Dim xsltFile = FileUtility.GetSourceFileInfo("Instructions.xslt")
            Dim htmlFile = FileUtility.GetInstructionsFileInfo()
            DataSetUtility.OutputHtmlFile(instructionsDataSet, xsltFile, htmlFile)
        End Using
    End Sub

    ''' <summary>
    ''' Prepares the files, chooses the office manager by question file name, or by the course
    ''' extension when there is no file, and creates a course settings worker for Excel2016 or
    ''' Word2016. It then opens the windows, runs the startup workers and fills the command panel.
    ''' </summary>
    Private Sub StartQuestion_Practice(ByRef settingsWorker As AbstractSettingsWorker)
        LogUtility.WriteEntry(Reflection.MethodBase.GetCurrentMethod(),
                              $"Test:{CurrentPracticeTestContent.CurrentTask.ProjectRow.TestRow.Name} Project:{CurrentPracticeTestContent.CurrentTask.ProjectRow.Name} TaskNumber:{CurrentPracticeTestContent.CurrentTask.Number}",
                              TraceEventType.Information)
        Dim task = CurrentPracticeTestContent.CurrentTask
        Dim questionFile = InitializeFiles_PracticeMode(task)
        Dim subFiles = New List(Of FileInfo)

        ' The sub file is recorded as its copy in the documents folder, so that HideWindows saves
        ' it there and Verify checks it.
        If task.IsSubFileNameNull() = False AndAlso String.IsNullOrEmpty(task.SubFileName) = False Then
            subFiles.Add(FileUtility.ResourceFileInDocument(New FileInfo(task.SubFileName)))
        End If

        _currentTask = task
        CurrentPracticeTestContent.CurrentFile = questionFile
        CurrentPracticeTestContent.CurrentSubFiles = subFiles

        Dim officeManager As AbstractOfficeManager
        If questionFile Is Nothing OrElse questionFile.Exists = False Then
            officeManager = OfficeManagerFactory.GetManagerByFileExtension(AssemblyUtility.GetCourseApplicationExtension())
        Else
            officeManager = OfficeManagerFactory.GetManagerByFileName(questionFile.Name)
        End If

        _currentOfficeManager = officeManager

        If _currentOfficeManager IsNot Nothing Then
            Select Case _currentOfficeManager.ApplicationType
                Case ApplicationType.Excel2016
                    settingsWorker = New ExcelSettingsWorker()
                Case ApplicationType.Word2016
                    settingsWorker = New WordSettingsWorker()
            End Select
        End If

        If settingsWorker Is Nothing = False Then
            settingsWorker.InitializeSettings()
        End If
        InitializeWindows(questionFile, subFiles, Nothing)
        InitializeStartup_PracticeMode(task)

        If _currentOfficeManager.IsNeedReTile Then
            TileWindows()
            Application.DoEvents()
            _currentOfficeManager.Refresh()
            Application.DoEvents()
        End If

        With _command
            .Project = CurrentPracticeTestContent.CurrentTask.ProjectRow
            ' TaskIndex is shown counting from 1, so the first task of the list gives 1.
            .TaskIndex = CurrentPracticeTestContent.Tasks.IndexOf(CurrentPracticeTestContent.CurrentTask) + 1
            .TaskCount = CurrentPracticeTestContent.Tasks.Count()
            .TestContent = CurrentPracticeTestContent
        End With
    End Sub

    ''' <summary>
    ''' Grades the task before its files are removed, then cleans up and restores UI settings. It
    ''' hides the progress form and waits in a message-pumping loop until the result form is closed.
    ''' The user's choice then retries the same task, advances to the next one or finishes.
    ''' </summary>
    Private Sub MarkResult_Practice()
        Dim task = _currentTask
        Dim taskResult = Verify(task)
        FileUtility.RemoveQuestionFiles(_currentTestContent)
        FileUtility.RemoveQuestionSubFiles(_currentTestContent)
        RemoveResourceFilesFromMyDocument()
        FinalizeSettings(task, True)
        FileUtility.RestoreOfficeUiSettings()
        _isProgresVisible = False

        Dim result = NavigateOption.None
        Using form = New MarkResultForm()
            form.TaskResult = taskResult
            form.TestContent = CurrentPracticeTestContent
            ' A content with a single task shows the task's own number counting from zero. For
            ' example, task 4 run alone gives index 3.
            If CurrentPracticeTestContent.Tasks.Count = 1 Then
                form.CurrentQuestionIndex = _currentTask.Number - 1
            Else
                form.CurrentQuestionIndex = CurrentPracticeTestContent.CurrentTaskIndex
            End If
            form.Show()
            form.BringToFront()
            User32APIUtility.SetForegroundWindow(form.Handle)

            While form.Visible
                Thread.Sleep(100)
                Application.DoEvents()
            End While

            result = form.NavigateOption
        End Using

        Select Case result
            Case NavigateOption.ToRetry
                If StartQuestion(True) = False Then
                    RaiseEvent TestAborted(_currentTestContent)
                End If
            Case NavigateOption.ToNext
                If CurrentPracticeTestContent.CurrentIsLastTask Then
                    RaiseEvent TestFinished(_currentTestContent)
                Else
                    CurrentPracticeTestContent.CurrentTaskIndex += 1
                    If StartQuestion(True) = False Then
                        RaiseEvent TestAborted(_currentTestContent)
                    End If
                End If

            Case Else
                RaiseEvent TestFinished(_currentTestContent)
        End Select
    End Sub

#End Region

#Region "本番プロジェクト"

    Private ReadOnly Property CurrentRealTestContent As RealTestContent
        Get
            Return CType(_currentTestContent, RealTestContent)
        End Get
    End Property

    ''' <summary>
    ''' Clears the per-project setup flags and copies every project's files into its project folder.
    ''' The timer started here is replaced when StartQuestion_Real runs with hasResetTimer True, so
    ''' counting effectively begins once the first project is open.
    ''' </summary>
    Public Sub StartTestReal(content As RealTestContent)
        _currentTestContent = content

        Dim debugOptionIndex = -1
        debugOptionIndex = -1
        If Main.CommandLineArgs.Contains("/L") Then
            debugOptionIndex = Main.CommandLineArgs.IndexOf("/L")
        ElseIf Main.CommandLineArgs.Contains("/l") Then
            debugOptionIndex = Main.CommandLineArgs.IndexOf("/l")
        End If
        If -1 < debugOptionIndex Then
            _hasDebugFile = True
            Dim filePathIndex = debugOptionIndex + 1
            Dim filePathCandinate As String = String.Empty
            If Main.CommandLineArgs.Count > filePathIndex Then
                filePathCandinate = Main.CommandLineArgs(filePathIndex)
            End If
            If Not String.IsNullOrWhiteSpace(filePathCandinate) AndAlso Not filePathCandinate.StartsWith("/") Then
                _debugFilePath = New FileInfo(filePathCandinate)
            End If
        Else
            _hasDebugFile = False
        End If

        ResetTimer()
        StartTimer()

        CurrentRealTestContent.WasExecuteSettingWorkerForTest = False
        For Each project In CurrentRealTestContent.Projects
            CurrentRealTestContent.WasExecuteSettingWorkers(project) = False
            FileUtility.RemoveProjectFiles(project)
            InitializeFiles_RealModeAwake(project)
        Next

        IsEnabledPreviewPageButton = False
        If StartQuestion(True) = False Then
            RaiseEvent TestAborted(_currentTestContent)
        End If
    End Sub

    ''' <summary>
    ''' Builds the test result from the task rows, saves the project work files, links all rows,
    ''' trims old results and writes the data set. It returns the new TestResult row.
    ''' </summary>
    Private Function SaveTestResult(taskResultRows As List(Of MosDataSet.TaskResultRow)) As MosDataSet.TestResultRow
        Dim successCount = 0
        Dim taskDic = New Dictionary(Of MosDataSet.TaskRow, Boolean)
        ' A task counts as passed only if every row for it succeeded. Rows whose TaskRow cannot be
        ' resolved are skipped.
        For Each taskResultRow In taskResultRows
            If taskResultRow.TaskRow Is Nothing Then
                Continue For
            End If
            Dim task = taskResultRow.TaskRow
            If task Is Nothing Then
                Continue For
            End If
            If taskDic.ContainsKey(task) = False Then
                taskDic.Add(task, True)
            End If

            If taskResultRow.IsSuccess = False Then
                taskDic(task) = False
            End If
        Next
        For Each taskSuccessPair In taskDic
            If taskSuccessPair.Value = True Then
                successCount += 1
            End If
        Next

        '本番モードのTestResultは常に更新しているのでIdの自動採番を初期化
        Debug.WriteLine("DataSource.TestResult.IdColumn.AutoIncrementSeed: {0}", DataSource.TestResult.IdColumn.AutoIncrementSeed)
        ' New ids count downward: one below the smallest existing id, or -1 for an empty table.
        ' For example, with ids -1 to -3 present, the new row gets -4, so newer results always
        ' have smaller ids.
        Dim idSeed = -1
        If 0 < DataSource.TestResult.Count Then
            idSeed = DataSource.TestResult.ToList().Min(Function(tr) tr.Id) - 1
        End If
        DataSource.TestResult.IdColumn.AutoIncrementSeed = idSeed
        Debug.WriteLine("DataSource.TestResult.IdColumn.AutoIncrementSeed: {0}", DataSource.TestResult.IdColumn.AutoIncrementSeed)
        Dim testResultRow = DataSource.TestResult.NewTestResultRow()
        Debug.WriteLine("NewTestResultRow Id: {0}", testResultRow.Id)
        testResultRow.Id = idSeed
        Debug.WriteLine("NewTestResultRow Id: {0}", testResultRow.Id)
        testResultRow.TestId = CurrentRealTestContent.TestId
        ' The score is the share of passed tasks times 1000, rounded by CInt. For example, 7 of 9
        ' gives 777.78 and then 778. The test passes when the score reaches the configured success
        ' point.
        If successCount = 0 Then
            testResultRow.IsSuccess = False
            testResultRow.Point = 0
        Else
            Dim point As Integer = CInt((successCount / taskDic.Count) * 1000)
            testResultRow.IsSuccess = (AssemblyUtility.GetSuccessPoint() <= point)
            testResultRow.Point = point
        End If
        testResultRow.RequiredTime = _realModeStopwatch.Elapsed
        testResultRow.TestDate = Now
        ' The resource text must equal the string "True" exactly for work files to be stored as
        ' bytes in the row. Otherwise the file is copied next to the result data, under a name
        ' built from the test date and the project number.
        Dim IsResultFileToBinaly = AssemblyUtility.GetResourceText(ResourceNames.IsResultFileToBinaly).Equals("True")
        ' 作業フォルダの最終回答ファイルを結果フォルダにコピー
        ' 作業フォルダの最終回答ファイルは採点時に作業した最終状態の回答ファイル
        For Each project In CurrentRealTestContent.Projects
            Dim projectResultRow = DataSource.ProjectResult.NewProjectResultRow()
            projectResultRow.TestResultId = testResultRow.Id
            projectResultRow.ProjectId = project.Id

            '回答ファイル作業フォルダチェック
            Dim projectFile = FileUtility.GetTestFileForRealModeFromWork(project)
            If projectFile IsNot Nothing AndAlso projectFile.Exists Then
                If IsResultFileToBinaly Then
                    '回答ファイルの作成をファイルからバイナリデータに
                    Try
                        Using stream As New FileStream(projectFile.FullName, FileMode.Open, FileAccess.Read)
                            Using Reader As New BinaryReader(stream)
                                projectResultRow.WorkFile = Reader.ReadBytes(CInt(stream.Length))
                                projectResultRow.WorkFileName = projectFile.Name
                            End Using
                        End Using
                    Catch ex As Exception
                        LogUtility.WriteException(ex, TraceEventType.Error, "回答ファイルバイナリ化")
                    End Try
                Else
                    projectResultRow.SetWorkFileNull()
                    projectResultRow.WorkFileName = projectFile.Name

                    Dim savePath = Path.Combine(Path.GetDirectoryName(FileUtility.ResultDataPath), String.Format(My.Resources.ResultFileNameFormat, testResultRow.TestDate.ToString("yyyyMMdd_hhmmss"), project.Number, String.Empty))
                    projectFile.CopyTo(savePath, True)
                End If
            End If
            DataSource.ProjectResult.AddProjectResultRow(projectResultRow)
            ' Links to this project's result only those task results whose TaskId belongs to one
            ' of the project's tasks.
            For Each taskResultRow In taskResultRows
                If project.GetTaskRows().Where(Function(tr) tr.Id = taskResultRow.TaskId).Count = 0 Then
                    Continue For
                End If
                taskResultRow.ProjectResultId = projectResultRow.Id
            Next
        Next
        ' The test result row is added before the task result rows that reference its id.
        DataSource.TestResult.AddTestResultRow(testResultRow)
        For Each taskResultRow In taskResultRows
            taskResultRow.TestResultId = testResultRow.Id
            DataSource.TaskResult.AddTaskResultRow(taskResultRow)
        Next

        ' When the row count exceeds the configured maximum, the excess rows are removed oldest
        ' first. Sorting by Id DESC puts the largest, that is the oldest, ids first. For example,
        ' with a maximum of 10 and 12 rows, the rows with ids -1 and -2 are removed, together with
        ' their task results and project results.
        Dim pastCount = DataSource.TestResult.Rows.Count - CInt(My.Resources.TestReslutMaxCount)
        If 0 < pastCount Then
            Dim pastTestResultList = New List(Of MosDataSet.TestResultRow)
            Dim pastTestResultRows = DirectCast(DataSource.TestResult.Select(String.Empty, "Id DESC"), MosDataSet.TestResultRow())
            For i As Integer = 0 To pastCount - 1
                pastTestResultList.Add(pastTestResultRows(i))
            Next
            For Each pastTestResult In pastTestResultList
                Dim taskResultList = New List(Of MosDataSet.TaskResultRow)
                For Each taskResult In pastTestResult.GetTaskResultRows()
                    taskResultList.Add(taskResult)
                Next
                For Each taskResult In taskResultList
                    DataSource.TaskResult.RemoveTaskResultRow(taskResult)
                Next

                Dim projectResultList = New List(Of MosDataSet.ProjectResultRow)
                For Each projectResult In pastTestResult.GetProjectResultRows()
                    projectResultList.Add(projectResult)
                Next
                ' Project results with no parent test result are removed together with the
                ' children of the dropped test result.
                For Each projectResult In DataSource.ProjectResult
                    If projectResult.TestResultRow Is Nothing Then
                        If Not projectResultList.Contains(projectResult) Then
                            projectResultList.Add(projectResult)
                        End If
                    End If
                Next
                For Each projectResult In projectResultList
                    DataSource.ProjectResult.RemoveProjectResultRow(projectResult)
                Next
                DataSource.TestResult.RemoveTestResultRow(pastTestResult)
                DataSource.AcceptChanges()
            Next
        Else
            ' Even when nothing is trimmed, project results without a parent test result are
            ' removed.
            If DataSource.ProjectResult.FirstOrDefault(Function(p) p.TestResultRow Is Nothing) IsNot Nothing Then
                Dim projectResultList = New List(Of MosDataSet.ProjectResultRow)
                For Each projectResult In DataSource.ProjectResult
                    If projectResult.TestResultRow Is Nothing Then
                        If Not projectResultList.Contains(projectResult) Then
                            projectResultList.Add(projectResult)
                        End If
                    End If
                Next
                For Each projectResult In projectResultList
                    DataSource.ProjectResult.RemoveProjectResultRow(projectResult)
                Next
                DataSource.AcceptChanges()
            End If
        End If

#Region "採点結果ファイル保存時の例外処理"

        ' An IOException asks the user to retry, and a refusal gives up on the save while the row
        ' is still returned. A False result from SaveResultDataSet without an exception leads
        ' straight to another attempt.
        While True
            Try
                If DataSetUtility.SaveResultDataSet(DataSource) Then
                    Exit While
                End If
            Catch ioEx As IOException
                'ファイルの書き込みに失敗したら、ディスク容量かメディア挿入状態を疑うべき
                Dim result = MessageBox.Show(String.Format(My.Resources.MessageNotEnoughSpaceOrNotReadyRetry, FileUtility.ResultDataPath),
                                AssemblyUtility.GetApplicationName(Nothing),
                                MessageBoxButtons.RetryCancel,
                                MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1,
                                MessageBoxOptions.DefaultDesktopOnly)
                If result <> DialogResult.Retry Then
                    Exit While
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End While

#End Region
        Return testResultRow

    End Function

    ''' <summary>
    ''' Regenerates the task-list HTML from the real content, and creates the task-list form on
    ''' first use or after it was disposed.
    ''' </summary>
    Private Sub MakeTaskList()
        OutputTaskListHtml(CurrentRealTestContent)
        If _taskList Is Nothing OrElse _taskList.IsDisposed() Then
            _taskList = New TaskListForm()
            _taskList.MainWebBrowser.ObjectForScripting = Me
        End If
        _taskList.NavigationUrl = FileUtility.GetTaskListFileInfo().FullName
    End Sub

    ''' <summary>
    ''' Opens the current project: prepares its files, lists the sub files and the files that tasks
    ''' save, chooses the office manager and course settings worker, and reopens the windows with
    ''' the project's last status. It resets the timer only when asked to, and always starts it.
    ''' </summary>
    Private Sub StartQuestion_Real(ByRef settingsWorker As AbstractSettingsWorker, hasResetTimer As Boolean)

        LogUtility.WriteEntry(Reflection.MethodBase.GetCurrentMethod(),
                              $"Test:{CurrentRealTestContent.CurrentProject.TestRow.Name} Project:{CurrentRealTestContent.CurrentProject.Name}",
                              TraceEventType.Information)

        Dim hasExecutedSettingsWorker = CurrentRealTestContent.WasExecuteSettingWorkers(CurrentRealTestContent.CurrentProject)
        Dim questionFile = InitializeFiles_RealMode(CurrentRealTestContent.CurrentProject, hasExecutedSettingsWorker)
        Dim subFiles = New List(Of FileInfo)
        For Each task In CurrentRealTestContent.CurrentProject.GetTaskRows()
            If task.IsSubFileNameNull() = False AndAlso String.IsNullOrEmpty(task.SubFileName) = False Then
                subFiles.Add(FileUtility.ResourceFileInDocument(New FileInfo(task.SubFileName)))
            End If
        Next

        ' Saved files are recorded on the content only when they are not question files.
        Dim savedFiles = New List(Of FileInfo)
        For Each task In CurrentRealTestContent.CurrentProject.GetTaskRows()
            If task.IsSavedFileNameNull() = False AndAlso String.IsNullOrEmpty(task.SavedFileName) = False Then
                If FileUtility.IsQuesitonFile(task.SavedFileName) = False Then
                    savedFiles.Add(FileUtility.ResourceFileInDocument(New FileInfo(task.SavedFileName)))
                End If
            End If
        Next
        CurrentRealTestContent.CurrentFile = questionFile
        CurrentRealTestContent.CurrentSubFiles = subFiles
        CurrentRealTestContent.CurrentSavedFiles = savedFiles

        Dim officeManager As AbstractOfficeManager
        If questionFile Is Nothing OrElse questionFile.Exists = False Then
            officeManager = OfficeManagerFactory.GetManagerByFileExtension(AssemblyUtility.GetCourseApplicationExtension())
        Else
            officeManager = OfficeManagerFactory.GetManagerByFileName(questionFile.Name)
        End If
        _currentOfficeManager = officeManager
        If _currentOfficeManager IsNot Nothing Then
            Select Case _currentOfficeManager.ApplicationType
                Case ApplicationType.Excel2016
                    settingsWorker = New ExcelSettingsWorker()
                Case ApplicationType.Word2016
                    settingsWorker = New WordSettingsWorker()
                Case ApplicationType.PowerPoint2016
                    settingsWorker = New PowerPointSettingsWorker()
            End Select
        End If

        Dim doSettingBeforeInitializeWindow As Boolean = CurrentRealTestContent.WasExecuteSettingWorkers(CurrentRealTestContent.CurrentProject) = False
        If settingsWorker IsNot Nothing AndAlso doSettingBeforeInitializeWindow Then
            settingsWorker.InitializeSettings()
        End If

        ' Passing the last status stored by HideWindows reopens the project in the state it was
        ' left.
        InitializeWindows(questionFile, subFiles, CurrentRealTestContent.LastStatuses(CurrentRealTestContent.CurrentProject))
        InitializeStartup_RealMode(CurrentRealTestContent.CurrentProject.GetTaskRows().ToList())

        If _currentOfficeManager.IsNeedReTile Then
            TileWindows()
            Application.DoEvents()
            _currentOfficeManager.Refresh()
            Application.DoEvents()
        End If

        With _command
            .TaskIndex = 1
            .TaskCount = 1
            .TestContent = _currentTestContent
            .Project = CurrentRealTestContent.CurrentProject
        End With

        If hasResetTimer Then
            ResetTimer()
        End If
        StartTimer()
    End Sub

    ''' <summary>
    ''' Starts the startup workers for each task, with the course-wide and test workers run along
    ''' with the first task in the list.
    ''' </summary>
    Private Sub InitializeStartup_RealMode(tasks As List(Of MosDataSet.TaskRow))
        If 0 < tasks.Count Then
            For Each task In tasks
                InitializeStartup(task, tasks.IndexOf(task) = 0)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies the project's test file, sub files and resources into the project folder. It deletes
    ''' any earlier copy of each task's saved file there, so that a file a task has to create is
    ''' absent at the start.
    ''' </summary>
    Private Sub InitializeFiles_RealModeAwake(project As MosDataSet.ProjectRow)
        Dim projectFile As FileInfo = FileUtility.GetTestFileInfo(project)
        projectFile = FileUtility.CopyToProjectFolder(projectFile, project)
        Dim copiedFileNames = New List(Of String)
        For Each task In project.GetTaskRows().OrderBy(Function(row) row.Number)
            InitializeSubFileAndResourceFiles(task, copiedFileNames, AddressOf FileUtility.CopyToProjectFolder)

            If task.IsSavedFileNameNull() = False AndAlso String.IsNullOrEmpty(task.SavedFileName) = False Then
                Dim workFile = New FileInfo(task.SavedFileName)
                Dim projectDirectory As DirectoryInfo = FileUtility.GetProjectDirectory(project)
                Dim projectInfo = New FileInfo(Path.Combine(projectDirectory.FullName, workFile.Name))
                FileUtility.DeleteFile(projectInfo)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the project's instructions, copies its files from the work folder and returns the
    ''' question file, or Nothing for no project. Settings workers run only the first time a project
    ''' is opened. The test-level workers run only once per test, on the first task of the first
    ''' project set up.
    ''' </summary>
    Private Function InitializeFiles_RealMode(project As MosDataSet.ProjectRow, isSettingsWorkerRemoveOnly As Boolean) As FileInfo
        If project Is Nothing Then
            Return Nothing
        End If

        '指示書をコピー
        OutputInstunctionsHtmlReal(project)

        'ファイルをコピー
        Dim questionFile = FileUtility.CopyTestFilesFromWork(project)

        Dim copiedFileNames = New List(Of String)
        Dim tasks = project.GetTaskRows()
        Dim doSetting = (CurrentRealTestContent.WasExecuteSettingWorkers(project) = False)
        For Each task In tasks.OrderBy(Function(row) row.Number)
            InitializeSubFileAndResourceFiles(task, copiedFileNames, AddressOf FileUtility.CopyToMyDocument)
            If doSetting Then
                '設定ファイルを初期化
                InitializeSettings(task, tasks.IndexOf(task) = 0 AndAlso CurrentRealTestContent.WasExecuteSettingWorkerForTest = False, isSettingsWorkerRemoveOnly)
                If CurrentRealTestContent.WasExecuteSettingWorkerForTest = False Then
                    CurrentRealTestContent.WasExecuteSettingWorkerForTest = True
                End If
            End If
        Next
        If doSetting Then
            CurrentRealTestContent.WasExecuteSettingWorkers(project) = True
        End If
        Return questionFile
    End Function

    Private Sub OutputInstunctionsHtmlReal(project As MosDataSet.ProjectRow)
        Using instructionsDataSet = DataSetUtility.NewInstructionsDataSet(DataSource, project.GetTaskRows().ToList().OrderBy(Function(t) t.Number).ToList(), CurrentRealTestContent)
            Dim xsltFile = FileUtility.GetSourceFileInfo("Instructions.xslt")
            Dim htmlFile = FileUtility.GetInstructionsFileInfo()
            DataSetUtility.OutputHtmlFile(instructionsDataSet, xsltFile, htmlFile)
        End Using
    End Sub

    Private Sub OutputTaskListHtml(realTestContent As RealTestContent)
        Using taskListDataSet = DataSetUtility.NewTaskListDataSet(realTestContent)
            Dim xsltFile = FileUtility.GetSourceFileInfo("TaskList.xslt")
            Dim htmlFile = FileUtility.GetTaskListFileInfo()
            DataSetUtility.OutputHtmlFile(taskListDataSet, xsltFile, htmlFile)
        End Using
    End Sub

    ''' <summary>
    ''' Grades every project in project-number order and saves the result, then cleans up files and
    ''' settings and raises TestFinished. Any exception outside the per-task catch is logged, and
    ''' TestFinished is raised with Nothing.
    ''' </summary>
    Private Sub _taskList_MarkResultClicked(sender As Object, e As EventArgs) Handles _taskList.MarkResultClicked
        If CheckOfficeApplicationDialog(False) = False Then
            Return
        End If
        StopTimer()
        Dim prepareThread = New Thread(AddressOf ShowProgress)
        _progressText = "採点を行っています..."
        prepareThread.Start()

        Try
            _currentOfficeManager.Quit(False)

            Dim taskResults = New List(Of MosDataSet.TaskResultRow)
            Dim i = 0
            Try
                ' Each project's work copy is fetched, and each task's work settings are restored
                ' before verifying. Results are numbered across projects: a first project with 3
                ' tasks and a second with 2 give the numbers 1 to 5.
                For Each project In CType(_currentTestContent, RealTestContent).Projects.OrderBy(Function(p) p.Number)
                    Dim questionFile = FileUtility.CopyTestFilesFromWork(project)
                    For Each task In project.GetTaskRows().OrderBy(Function(p) p.Number)
                        ' A task whose verification throws gets a failed result row, so it still
                        ' counts in the score's task count.
                        Try
                            RestoreFromWorkSettings(task)
                            Dim taskResult = Verify(task)
                            i += 1
                            taskResult.Number = i
                            taskResults.Add(taskResult)
                        Catch ex As Exception
                            Dim failedResult = DataSource.TaskResult.NewTaskResultRow()
                            failedResult.TaskId = task.Id
                            i += 1
                            failedResult.Number = i
                            failedResult.IsSuccess = False
                            taskResults.Add(failedResult)
                        End Try
                    Next
                    ' The fetched copy is deleted after grading, with read-only cleared first. A
                    ' failed delete is ignored.
                    Try
                        If questionFile.Exists Then
                            If questionFile.IsReadOnly Then
                                questionFile.IsReadOnly = False
                            End If
                            questionFile.Delete()
                        End If
                    Catch ex As Exception
                    End Try
                Next
            Finally
            End Try
            Dim testResult = SaveTestResult(taskResults)
            FileUtility.RemoveQuestionFiles(_currentTestContent)
            FileUtility.RemoveQuestionSubFiles(_currentTestContent)
            RemoveResourceFilesFromMyDocument()
            ' Finalizes settings workers for every project that was set up, with the test-level
            ' workers finalized once, on the first task of the first such project.
            For Each project In CType(_currentTestContent, RealTestContent).Projects
                If CurrentRealTestContent.WasExecuteSettingWorkers(project) = True Then
                    For Each task In project.GetTaskRows()
                        FinalizeSettings(task, (project.GetTaskRows().IndexOf(task) = 0 AndAlso CurrentRealTestContent.WasExecuteSettingWorkerForTest = True))
                        If CurrentRealTestContent.WasExecuteSettingWorkerForTest = True Then
                            CurrentRealTestContent.WasExecuteSettingWorkerForTest = False
                        End If
                    Next
                End If
            Next
            CurrentRealTestContent.TestResultId = testResult.Id
            FileUtility.RestoreOfficeUiSettings()
            CurrentTestContent.IsAlreadyBackupOfficeUiSettings = False
            _isProgresVisible = False
            RaiseEvent TestFinished(_currentTestContent)
        Catch ex As Exception
            _isProgresVisible = False
            LogUtility.WriteException(ex, TraceEventType.Critical, "本番モード採点ボタン押下後処理中例外")
            RaiseEvent TestFinished(Nothing)
        End Try
    End Sub

    Private Sub _command_NextProjectClicked(sender As Object, e As CommandForm.NextProjectClickedEventArgs) Handles _command.NextProjectClicked
        ChangeProject(e.ProjectId)
    End Sub

    ''' <summary>
    ''' Leaves the current project for the review page: it saves and hides the windows, backs up the
    ''' project's work settings and houses its files, then shows the task list. The timer is
    ''' restarted, because HideWindows stopped it, so time keeps running during the review.
    ''' </summary>
    Private Sub _command_TaskListClicked(sender As Object, e As EventArgs) Handles _command.TaskListClicked
        Me.IsEnabledPreviewPageButton = True
        Dim prepareThread = New Thread(AddressOf ShowProgress)
        _progressText = "レビューページに切り替えています..."
        prepareThread.Start()
        Try
            HideWindows()
            BackupWorkSettings(Me.CurrentRealTestContent.CurrentProject)
            FileUtility.HouseProjectFiles(Me.CurrentRealTestContent.CurrentProject)
            MakeTaskList()
            _taskList.Show()
            _taskList.ShowFront()
            _taskList.Activate()
            Application.DoEvents()
            StartTimer()
        Finally
            _isProgresVisible = False
        End Try
    End Sub

    ''' <summary>
    ''' Called from task-list page script through ObjectForScripting. The id has the form
    ''' project{P}_task{T}. For example, "project12_task34" opens project 12 with task 34 selected.
    ''' Windows were already hidden when the list was shown, so only the list is closed here.
    ''' </summary>
    Public Sub _taskList_TaskSelected(id As String)
        StopTimer()
        Me.IsEnabledPreviewPageButton = True
        Dim ids As String() = id.Split("_"c)
        Dim projectId = CInt(ids(0).Replace("project", String.Empty))
        Dim taskId = CInt(ids(1).Replace("task", String.Empty))
        _taskList.Close()
        ChangeProject(projectId, taskId)
    End Sub

    ''' <summary>
    ''' Switches from an open project: it saves and hides the current one, backs it up and houses
    ''' its files, hides the progress form, and opens the target with no task selected.
    ''' </summary>
    Private Sub ChangeProject(projectId As Integer)
        StopTimer()
        Dim prepareThread = New Thread(AddressOf ShowProgress)
        _progressText = "次のプロジェクトへ切り替えています..."
        prepareThread.Start()
        HideWindows()
        BackupWorkSettings(Me.CurrentRealTestContent.CurrentProject)
        FileUtility.HouseProjectFiles(Me.CurrentRealTestContent.CurrentProject)

        Application.DoEvents()

        _isProgresVisible = False
        Application.DoEvents()

        ChangeProject(projectId, 0)
    End Sub

    ''' <summary>
    ''' Makes the given project current and, when taskId is above zero, selects the task. It
    ''' restores the saved work settings of a project that was already set up, then opens it without
    ''' resetting the timer.
    ''' </summary>
    Private Sub ChangeProject(projectId As Integer, taskId As Integer)
        Debug.WriteLine("{0}: ProjectID:{1} TaskID:{2}", Reflection.MethodBase.GetCurrentMethod().Name, projectId, taskId)
        Dim beforeProject = Me.CurrentRealTestContent.CurrentProject
        Dim currentProject = Me.CurrentRealTestContent.DataSource.Project.FindById(projectId)
        CurrentRealTestContent.CurrentProjectId = currentProject.Id
        If 0 < taskId Then
            CurrentRealTestContent.CurrentTask = DataSource.Task.FindById(taskId)
        End If
        If CurrentRealTestContent.WasExecuteSettingWorkers(currentProject) = True Then
            For Each task In currentProject.GetTaskRows()
                RestoreFromWorkSettings(task)
            Next
        End If

        If StartQuestion(False, withSettingsWorker:=False, isSettingsWorkerRemoveOnly:=False) = False Then
            RaiseEvent TestAborted(_currentTestContent)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Matches both FileUtility.CopyToMyDocument and FileUtility.CopyToProjectFolder, so that
    ''' InitializeSubFileAndResourceFiles can copy resources to either destination.
    ''' </summary>
    Private Delegate Function CopyFileCommandDelegate(file As FileInfo, project As MosDataSet.ProjectRow) As FileInfo

End Class
