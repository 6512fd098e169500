' The agent's work in the real exam and on the results pages (see ProgramAgent.vb).
Partial Public Class ProgramAgent

    Private Shared ReadOnly Property RealContent As RealTestContent
        Get
            Return DirectCast(TestManager.Instance.CurrentTestContent, RealTestContent)
        End Get
    End Property

    ' The file the program keeps its results in.
    Public Function ResultFilePath() As String
        Return FileUtility.ResultDataPath
    End Function

    ' The number of the project the exam shows.
    Public Function CurrentProjectNumber() As Integer
        Return OnUi(Function() RealContent.CurrentProject.Number)
    End Function

    ' Ticks a status of a task on the instructions page: what the page's script does with the hidden
    ' input (task_iscomplete_/task_isreserve_/task_isreaded_{TaskId}) when the learner ticks its box.
    Public Sub TickInstructionsInput(inputId As String)
        OnUi(Function()
                 FindControl(Of WebBrowser)("CommandForm", "IntstructionsWebBrowser").Document.GetElementById(inputId).SetAttribute("value", "1")
                 Return True
             End Function)
    End Sub

    ' The status the exam keeps for a task: complete, reserve and read, as "True/False/False".
    Public Function TaskStatusOf(taskId As Integer) As String
        Return OnUi(Function()
                        Dim status = RealContent.TaskStatuses.Single(Function(s) s.Key.Id = taskId).Value
                        Return $"{status.IsComplete}/{status.IsReserve}/{status.IsReaded}"
                    End Function)
    End Function

    ' The window state of the Office application the exam drives.
    Public Function OfficeWindowState() As FormWindowState
        Return OnUi(Function() DirectCast(GetType(TestManager).GetField("_currentOfficeManager", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(TestManager.Instance), AbstractOfficeManager).WindowState)
    End Function

    ' Clicks a control inside a named container of a form (for names used in more than one place).
    Public Sub ClickIn(formType As String, containerName As String, controlName As String, Optional post As Boolean = False)
        Dim work As Action = Sub() ClickNow(FindControl(Of Control)(formType, containerName).Controls.Find(controlName, True).First())
        OnUi(Function()
                 If post Then _ui.Post(Sub(state) work(), Nothing) Else work()
                 Return True
             End Function)
    End Sub

    ' Types a text into a text box of a form.
    Public Sub TypeText(formType As String, controlName As String, value As String)
        OnUi(Function()
                 FindControl(Of TextBox)(formType, controlName).Text = value
                 Return True
             End Function)
    End Sub

    ' The rows of the results list, each "date|point|test name" as shown.
    Public Function ResultListRows() As String()
        Return OnUi(Function() FindControl(Of DataGridView)("MenuForm", "ResultDataGridView").Rows.Cast(Of DataGridViewRow)().Select(Function(r) $"{r.Cells("TestDateColumn").FormattedValue}|{r.Cells("PointColumn").FormattedValue}|{r.Cells("TestNameColumn").FormattedValue}").ToArray())
    End Function

    ' Clicks a cell of a row of the results list as a user would: the press selects the row, the click
    ' opens the result (or, on the delete button's cell, asks to delete it).
    Public Sub ClickResultRow(index As Integer, column As String)
        OnUi(Function()
                 _ui.Post(Sub(state)
                              Dim grid = FindControl(Of DataGridView)("MenuForm", "ResultDataGridView")
                              grid.CurrentCell = grid.Rows(index).Cells(column)
                              Dim cell As Rectangle = grid.GetCellDisplayRectangle(grid.Columns(column).Index, index, False)
                              Dim args As New MouseEventArgs(MouseButtons.Left, 1, cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2, 0)
                              GetType(Control).GetMethod("OnMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {args})
                          End Sub, Nothing)
                 Return True
             End Function)
    End Sub

    ' The name of the page the result detail shows (the report, the section summary or the print page).
    Public Function ShownResultPage() As String
        Return OnUi(Function()
                        Dim detail = FindControl(Of TestResultDetailPanel)("MenuForm", "MainTestResultDetailPanel")
                        Return detail.Controls.Cast(Of Control)().First(Function(c) c.Dock = DockStyle.Fill).Name
                    End Function)
    End Function

    ' The sections of the section summary, each "name rate" as shown.
    Public Function SectionRows() As String()
        Return OnUi(Function() FindControl(Of FlowLayoutPanel)("MenuForm", "SectionFlowLayoutPanel").Controls.Cast(Of Control)().Select(Function(row) String.Join(" ", row.Controls.OfType(Of Label)().Select(Function(l) l.Text))).ToArray())
    End Function

    ' Presses a project's [解答ファイル] button of the score report: its script calls the report panel's
    ' window.external._test_result_confirm_button_click with the project's result.
    Public Sub OpenWorkFileOfProject(projectNumber As Integer)
        OnUi(Function()
                 Dim report = FindControl(Of ReportPanel)("MenuForm", "MainReportPanel")
                 Dim data As DataSet = report.DataSource
                 Dim projectId = data.Tables("Project").Select($"TestId = {data.Tables("TestResult").Select($"Id = {report.TestResultId}")(0)("TestId")} AND Number = {projectNumber}")(0)("Id")
                 Dim projectResultId = CInt(data.Tables("ProjectResult").Select($"TestResultId = {report.TestResultId} AND ProjectId = {projectId}")(0)("Id"))
                 _ui.Post(Sub(state) report._test_result_confirm_button_click(projectResultId), Nothing)
                 Return True
             End Function)
    End Sub

    ' The Office application (the stand-in's) behind ResultImagesForm.
    Private Shared Function ReviewingApplication() As Object
        Dim manager = DirectCast(FindForm("ResultImagesForm"), ResultImagesForm).OfficeManager
        Return manager.GetType().GetField("_application", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(manager)
    End Function

    ' The files the Office application behind ResultImagesForm has open.
    Public Function ReviewedFiles() As String()
        Return OnUi(Function() CType(ReviewingApplication().Presentations, IEnumerable).Cast(Of Object)().Select(Function(document) CStr(document.FullName)).ToArray())
    End Function

    ' Closes the documents the Office application behind ResultImagesForm shows, as the learner closes
    ' its window.
    Public Sub CloseReviewedFiles()
        OnUi(Function()
                 Dim application As Object = ReviewingApplication()
                 _ui.Post(Sub(state)
                              For Each document As Object In CType(application.Presentations, IEnumerable).Cast(Of Object)().ToList()
                                  document.Close()
                              Next
                          End Sub, Nothing)
                 Return True
             End Function)
    End Sub
End Class
