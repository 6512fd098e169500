''' <summary>採点結果を表示します。</summary>
Partial Public Class MarkResultForm
    Const QuestionIndexLabelFormat = "{0} タスク {1}"
    Private _navigateOption As NavigateOption
    Public ReadOnly Property NavigateOption As NavigateOption
        Get
            Return _navigateOption
        End Get
    End Property

    Private _isTabControlBackPainted As Boolean = False
    Private _taskResultRow As MosDataSet.TaskResultRow
    ''' <summary>
    ''' Assigning a row immediately rebuilds the detail panel through ApplyTaskResultRow. Assigning
    ''' Nothing only clears the previous details.
    ''' </summary>
    Public Property TaskResult() As MosDataSet.TaskResultRow
        Get
            Return _taskResultRow
        End Get
        Set(ByVal value As MosDataSet.TaskResultRow)
            _taskResultRow = value
            ApplyTaskResultRow(value)
        End Set
    End Property
    ''' <summary>
    ''' WithEvents lets _testContent_TaskChanged refresh the task label and the buttons whenever the
    ''' content raises TaskChanged.
    ''' </summary>
    Private WithEvents _testContent As PracticeTestContent
    ''' <summary>
    ''' When this is Nothing the form shows a standalone result: ApplyTestContent hides RetryButton,
    ''' and the answer and movie handlers fall back to TaskResult.TaskRow.
    ''' </summary>
    Public Property TestContent() As PracticeTestContent
        Get
            Return _testContent
        End Get
        Set(ByVal value As PracticeTestContent)
            _testContent = value
            ApplyTestContent(value)
        End Set
    End Property
    Enum Tabs As Integer
        MarkResultDetail
        StanderdAnswer
        StanderdAnswerMovie
    End Enum
    Private _selectedTab As Tabs

    Private _currentQuestionIndex As Integer = 0
    ''' <summary>
    ''' The setter never reads the stored value when building the label; it takes the project name
    ''' and task number from _testContent.CurrentTask, so TestContent must already be set.
    ''' </summary>
    Public Property CurrentQuestionIndex As Integer
        Get
            Return _currentQuestionIndex
        End Get
        Set(ByVal value As Integer)
            _currentQuestionIndex = value

            QuestionIndexLabel.Text = String.Format(QuestionIndexLabelFormat, _testContent.CurrentTask.ProjectRow.Name, _testContent.CurrentTask.Number)
            ' On the last task NextButton gets its finishing caption and StopButton is hidden and
            ' disabled, so stopping is only offered while tasks remain.
            If _testContent.CurrentIsLastTask Then
                NextButton.Text = "練習モード終了"
                StopButton.Visible = False
                StopButton.Enabled = False
            Else
                NextButton.Text = "次へ"
                StopButton.Visible = True
                StopButton.Enabled = True
            End If

        End Set
    End Property

    Public Sub New()
        InitializeComponent()
        ApplyResources()

    End Sub

    ''' <summary>
    ''' The icon, caption, menu colour, title image and button colours all come from AssemblyUtility
    ''' and FormUtility rather than designer values.
    ''' </summary>
    Private Sub ApplyResources()
        Me.Icon = AssemblyUtility.GetResourceMosIcon(Nothing)
        Me.Text = AssemblyUtility.GetFormText(Me)

        MenuPanel.BackColor = AssemblyUtility.GetBaseColor(Nothing)
        TitlePictureBox.Image = AssemblyUtility.GetResourceBitmap(ResourcePropertyName.Title)

        ' The movie link is hidden when the configured movie file name format is the literal "not
        ' supported".
        ViewMovieImageButtonLabel.Visible = Not "not supported".Equals(AssemblyUtility.GetMovieFileNameFormat())

        FormUtility.ApplyResourcesColorToFlatButton(RetryButton)
        FormUtility.ApplyResourcesColorToFlatButton(NextButton)
        FormUtility.ApplyResourcesColorToFlatButton(StopButton)

    End Sub

    Private Sub ApplyTaskResultRow(ByVal datarow As MosDataSet.TaskResultRow)
        Dim p As FlowLayoutPanel = Me.MarkResultDetailFlowLayoutPanel

        ' Detail controls are gathered into a separate list first, so p.Controls is not modified
        ' while it is being enumerated. Controls of other types in the panel stay in place.
        Dim detailControls As List(Of Control) = New List(Of Control)
        For Each c As Control In p.Controls
            If TypeOf c Is MarkResultDetailControl Then
                detailControls.Add(c)
            End If
        Next c

        For Each c As Control In detailControls
            p.Controls.Remove(c)
        Next c

        ' With Nothing, the panel is simply left without detail controls.
        If datarow Is Nothing Then Return

        Dim isSuccess As Boolean = datarow.IsSuccess

        Dim md As MarkResultDetailControl
        md = MarkResultDetailControl.NewStandardMarkResultDetailControl()

        ' The standard detail control takes the row's success flag. AddMarkResultDetail then
        ' appends the task description label after it, in flow order.
        md.IsValid = isSuccess

        p.Controls.Add(md)

        AddMarkResultDetail(datarow)
    End Sub

    ''' <summary>
    ''' With no content, or on the last task, NextButton gets the return-to-report caption;
    ''' otherwise it gets the next caption. TaskChanged and the CurrentQuestionIndex setter later
    ''' replace it with their own last-task caption.
    ''' </summary>
    Private Sub ApplyTestContent(ByVal testContent As PracticeTestContent)
        If testContent Is Nothing Then
            NextButton.Text = "結果レポートへ戻る"
        Else
            If testContent.CurrentIsLastTask = False Then
                NextButton.Text = "次へ"
            Else
                NextButton.Text = "結果レポートへ戻る"
            End If
        End If
        RetryButton.Visible = testContent IsNot Nothing

    End Sub

    Private Sub AddMarkResultDetail(ByVal datarow As MosDataSet.TaskResultRow)

        Dim t As MosDataSet.TaskRow = datarow.TaskRow

        Dim l As New Label
        l.AutoSize = True
        ' Both "<br/>" and "<br>" in the stored contents become CR/LF line breaks for the
        ' plain-text label; any other markup stays in the text unchanged.
        l.Text = t.Contents.Replace("<br/>", vbCrLf).Replace("<br>", vbCrLf)
        l.ForeColor = Color.FromArgb(64, 64, 64)
        l.Padding = New Padding(30, 0, 0, 0)
        l.Margin = New Padding(0, 0, 0, 0)
        Dim top As Integer = 0

        top = -5

        l.Top = l.Top + top

        Me.MarkResultDetailFlowLayoutPanel.Controls.Add(l)

    End Sub
    Private Sub _testContent_TaskChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _testContent.TaskChanged

        ' The task number here is the zero-based CurrentTaskIndex plus one, so index 2 shows task
        ' 3, whereas the CurrentQuestionIndex setter uses CurrentTask.Number.
        QuestionIndexLabel.Text = String.Format(QuestionIndexLabelFormat, _testContent.CurrentTask.ProjectRow.Name, _testContent.CurrentTaskIndex + 1)
        If _testContent.CurrentIsLastTask Then
            NextButton.Text = "練習モード終了"
            StopButton.Visible = False
            StopButton.Enabled = False
        Else
            NextButton.Text = "次へ"
            StopButton.Visible = True
            StopButton.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both buttons. It uses sender to pick the option, and the caller reads
    ''' that option through NavigateOption after Close.
    ''' </summary>
    Private Sub NavigateButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NextButton.Click, RetryButton.Click

        If sender.Equals(RetryButton) Then
            Me._navigateOption = NavigateOption.ToRetry
        ElseIf sender.Equals(NextButton) Then
            Me._navigateOption = NavigateOption.ToNext
        Else
            ' 0 is the fallback for any other sender.
            Me._navigateOption = 0
        End If

        Me.Close()
    End Sub

    Private Sub ViewAnswerImageButtonLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewAnswerImageButtonLabel.Click

        Dim answerDialog As AnswerForm
        ' AnswerForm.Instance returns one shared form, so DataSource is reassigned on every click.
        ' It is the current task when TestContent is set, otherwise the task of the displayed
        ' result.
        answerDialog = AnswerForm.Instance
        If Me.TestContent Is Nothing Then
            answerDialog.DataSource = Me.TaskResult.TaskRow
        Else
            answerDialog.DataSource = Me.TestContent.CurrentTask
        End If
        answerDialog.ShowDialog(Me)
        answerDialog.BringToFront()

    End Sub

    Private Sub ViewMovieImageButtonLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewMovieImageButtonLabel.Click

        ' In trial mode an information message is shown instead of playing the movie.
        If Main.IsTrial Then
            Dim msg As String = My.Resources.MessageTrialHasNoMovie
            System.Windows.Forms.MessageBox.Show(msg, AssemblyUtility.GetApplicationName(Nothing), Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        ' The form is disabled while PlayMovie runs and is re-enabled after it returns.
        Me.Enabled = False

        If Me.TestContent Is Nothing Then
            MovieUtility.PlayMovie(Me.TaskResult.TaskRow)
        Else
            MovieUtility.PlayMovie(Me.TestContent.CurrentTask)
        End If

        Me.Enabled = True

    End Sub
    Private Sub StopButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StopButton.Click
        Dim msg As String = My.Resources.MessageAbortTest
        ' Any answer other than Yes leaves the form open and the navigate option unchanged.
        If MessageBox.Show(msg, AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.Yes Then Exit Sub

        ' Abort is stored before closing, so the caller can read it through NavigateOption.
        Me._navigateOption = NavigateOption.Abort
        Me.Close()
    End Sub
End Class
