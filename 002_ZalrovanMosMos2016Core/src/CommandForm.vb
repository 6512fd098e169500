' Borderless command window for a running test. It shows the course, project progress, required
' time and an instructions page in an embedded browser, and offers links to finish, reset, pause,
' abort, tile, review and view answers. Most link actions follow the same pattern: disable the
' button panel, stop the shared TestManager timer, check the Office application dialog, then raise
' an event for the owner to act on. The timer is restarted whenever the action is cancelled. In
' real mode, task statuses are read from hidden inputs on the instructions page into
' RealTestContent before moving on, and are pushed back into the page as JSON through script after
' each load.
Imports ClosedXML.Excel

Public Class CommandForm
    Inherits Form
    Implements ITileForm

    ''' <summary>
    ''' Pixel size used by WndProc for the top resize band height and for the corner zones at each
    ''' end that are left out of it.
    ''' </summary>
    Private Const WindowGripSize As Integer = 16
    Private Const WindowCaptionHeight As Integer = 24

    Private _courseName As String
    ''' <summary>
    ''' Setting the name also updates the visible label, so assign it through the property rather
    ''' than the field.
    ''' </summary>
    Public Property CourseName() As String
        Get
            Return Me._courseName
        End Get
        Set(ByVal value As String)
            Me._courseName = value
            Me.CourseNameLabel.Text = value
        End Set
    End Property

    Private _testMode As TestMode
    ''' <summary>
    ''' The setter reapplies link visibility through ChangeTestMode; writing only the field would
    ''' leave the links showing the previous mode.
    ''' </summary>
    Public Property TestMode() As TestMode
        Get
            Return Me._testMode
        End Get
        Set(ByVal value As TestMode)
            Me._testMode = value
            Me.ChangeTestMode(value)
        End Set
    End Property

    Private _taskIndex As Integer
    Public Property TaskIndex() As Integer
        Get
            Return Me._taskIndex
        End Get
        Set(ByVal value As Integer)
            Me._taskIndex = value
        End Set
    End Property

    Private _taskCount As Integer
    Public Property TaskCount() As Integer
        Get
            Return Me._taskCount
        End Get
        Set(ByVal value As Integer)
            Me._taskCount = value
        End Set
    End Property

    Private _requiredTime As TimeSpan
    ''' <summary>
    ''' The label text uses the RequiredTimeFormat resource as a TimeSpan format string.
    ''' </summary>
    Public Property RequiredTime() As TimeSpan
        Get
            Return Me._requiredTime
        End Get
        Set(ByVal value As TimeSpan)
            Me._requiredTime = value
            Me.RequiredTimeLabel.Text = value.ToString(My.Resources.RequiredTimeFormat)
        End Set
    End Property

    Private _isPausing As Boolean = False
    ''' <summary>
    ''' While paused, the link reads "再開" (resume) and every other action link is disabled, so only
    ''' the pause link stays usable.
    ''' </summary>
    Private Property IsPausing() As Boolean
        Get
            Return Me._isPausing
        End Get
        Set(ByVal value As Boolean)
            Me._isPausing = value
            PauseTestLinkLabel.Text = If(_isPausing, "再開", "一時停止")
            AbortTestLinkLabel.Enabled = Not _isPausing
            TileLinkLabel.Enabled = Not _isPausing
            ResetLinkLabel.Enabled = Not _isPausing
            FinishLinkLabel.Enabled = Not _isPausing
            ViewReviewPageLinkLabel.Enabled = Not _isPausing
        End Set
    End Property

    Private _navigationUrl As String
    ''' <summary>
    ''' Navigate is asynchronous, so the scroll below acts on whatever Document is already loaded,
    ''' if any; task status scripts run later from DocumentCompleted.
    ''' </summary>
    Public Property NavigationUrl() As String
        Get
            Return Me._navigationUrl
        End Get
        Set(ByVal value As String)
            Me._navigationUrl = value
            Me.IntstructionsWebBrowser.Navigate(value)
            Me.IntstructionsWebBrowser.Refresh()
            If Me.IntstructionsWebBrowser.Document IsNot Nothing Then
                Me.IntstructionsWebBrowser.Document.Window.ScrollTo(New Point(0, 0))
            End If
        End Set
    End Property
    ''' <summary>
    ''' Carries the pause state after the toggle: True means the test is now paused.
    ''' </summary>
    Public Class PauseTestClickedEventArgs
        Inherits EventArgs

        Private ReadOnly _isPause As Boolean

        Public ReadOnly Property IsPause() As Boolean
            Get
                Return Me._isPause
            End Get
        End Property

        Public Sub New(ByVal pause As Boolean)
            Me._isPause = pause
        End Sub
    End Class

    Public Event TileClicked As TileClickedEventHandler

    Public Event ResetClicked As ResetClickedEventHandler

    Public Event PauseTestClicked As PauseTestClickedEventHandler

    Public Event AbortTestClicked As AbortTestClickedEventHandler

    Public Event MarkResultClicked As MarkResultClickedEventHandler

    Public Event TaskListClicked As TaskListClickedEventHandler

    Public Event NextProjectClicked As NextProjectClickedEventHandler

    Public Event MoviePlayed As MoviePlayedEventHandler

    Public Delegate Sub TileClickedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Carries the id of the project to show next, taken from RealTestContent.NextProjectId.
    ''' </summary>
    Public Class NextProjectClickedEventArgs
        Inherits EventArgs
        Public ReadOnly ProjectId As Int32

        Public Sub New(ByVal id As Int32)
            Me.ProjectId = id
        End Sub
    End Class

    Public Delegate Sub ResetClickedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    Public Delegate Sub PauseTestClickedEventHandler(ByVal sender As Object, ByVal e As PauseTestClickedEventArgs)

    Public Delegate Sub AbortTestClickedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    Public Delegate Sub MarkResultClickedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    Public Delegate Sub TaskListClickedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    Public Delegate Sub NextProjectClickedEventHandler(ByVal sender As Object, ByVal e As NextProjectClickedEventArgs)

    Public Delegate Sub MoviePlayedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    Public Property TestContent As ITestContent Implements ITileForm.TestContent

    Private _project As MosDataSet.ProjectRow
    ''' <summary>
    ''' The progress label shows the project number and the count of projects in its test, for
    ''' example 2 of 5; the setter dereferences the value, so Nothing cannot be assigned.
    ''' </summary>
    Public Property Project() As MosDataSet.ProjectRow
        Get
            Return _project
        End Get
        Set(value As MosDataSet.ProjectRow)
            Me._project = value
            Me.ProgressLabel.Text = String.Format(
                My.Resources.ProgressFormat,
                _project.Number,
                Me._project.TestRow.GetProjectRows().Count())
            Me.ProjectNameLabel.Text = _project.Name
        End Set
    End Property

    ''' <summary>
    ''' With no border, resizing from the top edge is provided by the WndProc hit testing below.
    ''' </summary>
    Public Sub New()

        ' このメソッド呼び出しはデザイナで必要です。
        InitializeComponent()

        Me.FormBorderStyle = FormBorderStyle.None '枠なしにする

        '２重バッファを有効にする、リサイズ時の描画中の乱れをなくす
        Me.DoubleBuffered = True
        'リサイズ時に再描画する
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.Icon = AssemblyUtility.GetResourceMosIcon(Nothing)
        Me.Text = AssemblyUtility.GetFormText(Me)
    End Sub

    ''' <summary>
    ''' Writes the field directly and then applies the mode, which has the same effect as the
    ''' TestMode setter.
    ''' </summary>
    Public Sub New(mode As TestMode)
        Me.New()
        Me._testMode = mode
        Me.ChangeTestMode(mode)
    End Sub

    ''' <summary>
    ''' Moves the window up in z-order with HWND_NOTOPMOST without moving, resizing or activating
    ''' it, then pumps messages and repaints; does nothing once the form is disposed.
    ''' </summary>
    Public Sub ShowFront()
        If Me.IsDisposed Then
            Return
        End If

        User32APIUtility.SetWindowPos(Me.Handle, User32APIUtility.HWND_NOTOPMOST, 0, 0, 0, 0,
            User32APIUtility.SetWindowPosFlags.NOSIZE _
            Or User32APIUtility.SetWindowPosFlags.NOMOVE _
            Or User32APIUtility.SetWindowPosFlags.NOACTIVATE _
            Or User32APIUtility.SetWindowPosFlags.SHOWWINDOW)
        Application.DoEvents()
        Me.Refresh()
    End Sub

    ' 一般と模擬試験でコマンドを切り替える。
    Private Sub ChangeTestMode(mode As TestMode)
        ' In real mode the review link appears only when TestManager enables it; in practice mode
        ' it is always hidden, and the answer links are shown instead.
        Dim isRealMode As Boolean = (mode = TestMode.Real)
        If isRealMode Then
            Me.ViewReviewPageLinkLabel.Enabled = TestManager.Instance.IsEnabledPreviewPageButton
            Me.ViewReviewPageLinkLabel.Visible = TestManager.Instance.IsEnabledPreviewPageButton
        Else
            Me.ViewReviewPageLinkLabel.Enabled = False
            Me.ViewReviewPageLinkLabel.Visible = False
        End If
        PauseTestLinkLabel.Enabled = isRealMode
        PauseTestLinkLabel.Visible = isRealMode
        RequiredTimeLabel.Visible = isRealMode
        ViewAnswerLinkLabel.Visible = Not isRealMode
        ' The movie link is shown only in practice mode and only when the movie file name format
        ' is not the "not supported" marker.
        ViewMovieAnswerLinkLabel.Visible = (Not isRealMode AndAlso (Not "not supported".Equals(AssemblyUtility.GetMovieFileNameFormat())))
        If Not isRealMode Then
            ' The finish link reads "採点" (scoring) in practice mode and "次のプロジェクト" (next project)
            ' in real mode.
            FinishLinkLabel.Text = "採点"
        Else
            FinishLinkLabel.Text = "次のプロジェクト"
        End If
        Application.DoEvents()
        Me.Refresh()
    End Sub

    ' 問題文ページの hidden 要素からタスクの状態を反映させる。
    Private Sub ApplyTaskStatus(content As RealTestContent)
        ' Hidden input ids have the form prefix plus task id. For example, id task_iscomplete_42
        ' with value "1" sets IsComplete on task 42 to True; any other value sets it to False.
        ' Each match also copies the task number into Index. A Document must be loaded, each
        ' suffix must be numeric for CInt, and the found task is used as a key in TaskStatuses.
        For Each element As HtmlElement In Me.IntstructionsWebBrowser.Document.GetElementsByTagName("Input")
            If Not String.Equals(element.GetAttribute("type"), "hidden") Then Continue For

            Dim elementId As String = element.Id
            If elementId.StartsWith("task_iscomplete_") Then
                Dim taskId As Int32 = CInt(elementId.Replace("task_iscomplete_", String.Empty))
                Dim task = content.DataSource.Task.FindById(taskId)
                content.TaskStatuses(task).IsComplete = element.GetAttribute("value").Equals("1")
                content.TaskStatuses(task).Index = task.Number
            ElseIf elementId.StartsWith("task_isreserve_") Then
                Dim taskId As Int32 = CInt(elementId.Replace("task_isreserve_", String.Empty))
                Dim task = content.DataSource.Task.FindById(taskId)
                content.TaskStatuses(task).IsReserve = element.GetAttribute("value").Equals("1")
                content.TaskStatuses(task).Index = task.Number
            ElseIf elementId.StartsWith("task_isreaded_") Then
                Dim taskId As Int32 = CInt(elementId.Replace("task_isreaded_", String.Empty))
                Dim task = content.DataSource.Task.FindById(taskId)
                content.TaskStatuses(task).IsReaded = element.GetAttribute("value").Equals("1")
                content.TaskStatuses(task).Index = task.Number
            End If
        Next
    End Sub

    ''' <summary>
    ''' WM_NCHITTEST を処理し、上端（左右の角を除く）をウィンドウの境界として扱う
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' WM_NCHITTEST
        If 132 = m.Msg Then
            ' The base class computes the normal hit-test result first; only a client-area result
            ' (HTCLIENT) is reworked.
            MyBase.WndProc(m)
            ' HTCLIENT
            If 1 = m.Result.ToInt32 Then
                ' LParam packs the screen coordinates, and the Point(Int32) constructor takes x
                ' from the low word and y from the high word.
                Dim pos As Point = Me.PointToClient(New Point(m.LParam.ToInt32))

                ' Example: with a width of 800, a point with y at most 16 and x from 17 to 783
                ' becomes HTTOP, a resize edge; x up to 16 or from 784 stays client area.
                If pos.Y <= WindowGripSize Then
                    If pos.X <= WindowGripSize Then
                        ' 左上の角
                    ElseIf pos.X < Me.Size.Width - WindowGripSize Then
                        ' HTTOP
                        m.Result = New IntPtr(12)
                    End If
                End If

                ' Returning here stops the second base call below from overwriting the adjusted
                ' result.
                Return
            End If
        End If
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' ウィンドウスタイルに最小化ボックスを追加する
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            ' Adds WS_MINIMIZEBOX to the window style at handle creation, which a borderless form
            ' does not otherwise request.
            Const WS_MINIMIZEBOX As Integer = &H20000
            Dim param As CreateParams = MyBase.CreateParams
            param.Style = param.Style Or WS_MINIMIZEBOX
            Return param
        End Get
    End Property

    ''' <summary>
    ''' Practice mode raises MarkResultClicked. Real mode first saves the page's task statuses, then
    ''' raises TaskListClicked after the last project, or NextProjectClicked with the next id
    ''' otherwise. On these paths the timer is left stopped; it is restarted only when the dialog
    ''' check fails.
    ''' </summary>
    Private Sub FinishTest()
        Try
            Me.ButtonsFlowLayoutPanel.Enabled = False
            TestManager.Instance.StopTimer()
            If Not TestManager.Instance.CheckOfficeApplicationDialog(False) Then
                TestManager.Instance.StartTimer()
                Return
            End If

            If Me._testMode = TestMode.Practice Then
                RaiseEvent MarkResultClicked(Me, New EventArgs())
            Else
                Dim realContent As RealTestContent = DirectCast(TestManager.Instance.CurrentTestContent, RealTestContent)
                ApplyTaskStatus(realContent)
                If realContent.CurrentIsLastProject Then
                    RaiseEvent TaskListClicked(Me, New EventArgs())
                Else
                    RaiseEvent NextProjectClicked(Me, New NextProjectClickedEventArgs(realContent.NextProjectId))
                End If
            End If
        Finally
            ' The Finally block re-enables the panel on every path, including the early Return.
            Me.ButtonsFlowLayoutPanel.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Practice mode resets without asking; real mode asks first, with No as the default. Declining
    ''' restarts the timer.
    ''' </summary>
    Private Sub ResetTest()
        Try
            Me.ButtonsFlowLayoutPanel.Enabled = False
            TestManager.Instance.StopTimer()
            If Not TestManager.Instance.CheckOfficeApplicationDialog(False) Then
                TestManager.Instance.StartTimer()
                Return
            End If

            If Me._testMode = TestMode.Practice Then
                RaiseEvent ResetClicked(Me, New EventArgs)
            Else
                Dim result As DialogResult = MessageBox.Show(My.Resources.MessageResetTest, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If result = DialogResult.Yes Then
                    RaiseEvent ResetClicked(Me, New EventArgs)
                Else
                    TestManager.Instance.StartTimer()
                End If
            End If
        Finally
            Me.ButtonsFlowLayoutPanel.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' After a Yes confirmation (No is the default), this saves the task statuses and raises
    ''' TaskListClicked, the same event FinishTest raises after the last project.
    ''' </summary>
    Private Sub ViewReviewPage()
        Try
            Me.ButtonsFlowLayoutPanel.Enabled = False
            TestManager.Instance.StopTimer()
            If Not TestManager.Instance.CheckOfficeApplicationDialog(False) Then
                TestManager.Instance.StartTimer()
                Return
            End If

            Dim canViewReview As Boolean =
                (MessageBox.Show(
                    "変更を保存しレビューページに移動します。よろしいですか？",
                    AssemblyUtility.GetApplicationName(Nothing),
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question,
                    MessageBoxDefaultButton.Button2) =
                DialogResult.Yes)
            If Not canViewReview Then
                TestManager.Instance.StartTimer()
                Return
            End If

            ApplyTaskStatus(DirectCast(TestManager.Instance.CurrentTestContent, RealTestContent))
            RaiseEvent TaskListClicked(Me, New EventArgs)

        Finally
            Me.ButtonsFlowLayoutPanel.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Only flips the pause state and reports it; the listener receives the new state and handles
    ''' the timer.
    ''' </summary>
    Private Sub PauseTest()
        IsPausing = Not IsPausing
        RaiseEvent PauseTestClicked(Me, New PauseTestClickedEventArgs(IsPausing))
    End Sub

    ''' <summary>
    ''' On Yes, the pause state is cleared before AbortTestClicked is raised, so the links are
    ''' enabled again for whatever follows; on No, the timer restarts.
    ''' </summary>
    Private Sub AbortTest()
        Try
            Me.ButtonsFlowLayoutPanel.Enabled = False
            TestManager.Instance.StopTimer()
            If Not TestManager.Instance.CheckOfficeApplicationDialog(False) Then
                TestManager.Instance.StartTimer()
                Return
            End If
            Dim result = MessageBox.Show(My.Resources.MessageAbortTest, Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If result = DialogResult.Yes Then
                IsPausing = False
                RaiseEvent AbortTestClicked(Me, New EventArgs)
            Else
                TestManager.Instance.StartTimer()
            End If

        Finally
            Me.ButtonsFlowLayoutPanel.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Casts TestContent to PracticeTestContent; this link is visible only in practice mode. The
    ''' answer form opens modally over this window.
    ''' </summary>
    Private Sub ViewAnswer()
        With AnswerForm.Instance
            .DataSource = DirectCast(Me.TestContent, PracticeTestContent).CurrentTask
            .ShowDialog(Me)
            .BringToFront()
        End With
    End Sub

    ''' <summary>
    ''' Trial builds only show a message. Otherwise the buttons are disabled while the movie for the
    ''' current task plays, and MoviePlayed is raised with Nothing as its arguments.
    ''' </summary>
    Private Sub ViewMovieAnswer()
        If Main.IsTrial Then
            MessageBox.Show(My.Resources.MessageTrialHasNoMovie, AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        Else
            Me.ButtonsFlowLayoutPanel.Enabled = False
            MovieUtility.PlayMovie(DirectCast(Me.TestContent, PracticeTestContent).CurrentTask)
            Me.ButtonsFlowLayoutPanel.Enabled = True
            RaiseEvent MoviePlayed(Me, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The script also runs here in case the instructions document finished loading before the form
    ''' did.
    ''' </summary>
    Private Sub CommandForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InvokeScript()
        Application.DoEvents()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Only user-initiated closing is cancelled; other close reasons, such as application exit,
    ''' still close the form.
    ''' </summary>
    Private Sub CommandForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Debug.WriteLine(e.CloseReason.ToString())
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other actions, the timer is restarted after TileClicked has been handled, not
    ''' only on cancellation.
    ''' </summary>
    Private Sub TileLinkLabel_Click(sender As Object, e As EventArgs) Handles TileLinkLabel.Click
        TestManager.Instance.StopTimer()
        If Not TestManager.Instance.CheckOfficeApplicationDialog(False) Then
            TestManager.Instance.StartTimer()
            Return
        End If
        RaiseEvent TileClicked(Me, e)
        TestManager.Instance.StartTimer()
    End Sub

    Private Sub IntstructionsWebBrowser_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles IntstructionsWebBrowser.DocumentCompleted
        InvokeScript()
    End Sub

    ''' <summary>
    ''' Runs on Load and on every DocumentCompleted. It takes TestContent from TestManager on first
    ''' use and exits while the content or the document is missing. Practice mode calls the page's
    ''' "practice" function. Real mode sends the current project's task statuses to "applyStatus" as
    ''' JSON, then selects the current task's tab through "changeTab" using its number.
    ''' </summary>
    Private Sub InvokeScript()
        If Me.TestContent Is Nothing Then
            Me.TestContent = TestManager.Instance.CurrentTestContent
        End If
        If Me.TestContent Is Nothing Then
            Return
        End If

        If Me.IntstructionsWebBrowser.Document Is Nothing Then
            Return
        End If

        If Me.TestContent.TestMode = TestMode.Practice Then
            Me.IntstructionsWebBrowser.Document.InvokeScript("practice", New Object() {})
        Else
            Dim curContent = DirectCast(Me.TestContent, RealTestContent)

            Dim testStatus = New List(Of RealTestContent.TaskStatus)
            curContent.TaskStatuses.ForEach(
                Sub(ts)
                    ' Statuses from other projects are skipped, so the page receives only the
                    ' tasks of the project currently shown.
                    If Not ts.Key.ProjectId = curContent.CurrentProjectId Then Return
                    testStatus.Add(ts.Value)
                End Sub)
            Dim json = testStatus.ToArray().ToJson()
            Me.IntstructionsWebBrowser.Document.InvokeScript("applyStatus", New Object() {json})
            If curContent.CurrentTask IsNot Nothing Then
                Me.IntstructionsWebBrowser.Document.InvokeScript("changeTab", New Object() {curContent.CurrentTask.Number})
            End If
        End If

    End Sub

    Private Sub FinishLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles FinishLinkLabel.LinkClicked
        FinishTest()
    End Sub

    Private Sub ResetLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles ResetLinkLabel.LinkClicked
        ResetTest()
    End Sub

    Private Sub ViewReviewPageLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles ViewReviewPageLinkLabel.LinkClicked
        ViewReviewPage()
    End Sub

    Private Sub PauseTestLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles PauseTestLinkLabel.LinkClicked
        PauseTest()
    End Sub

    Private Sub AbortTestLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles AbortTestLinkLabel.LinkClicked
        AbortTest()
    End Sub

    Private Sub ViewAnswerLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles ViewAnswerLinkLabel.LinkClicked
        ViewAnswer()
    End Sub

    Private Sub ViewMovieAnswerLinkLabel_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles ViewMovieAnswerLinkLabel.LinkClicked
        ViewMovieAnswer()
    End Sub
End Class
