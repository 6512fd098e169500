' 004's exam (real mode) and its results, run as the exe runs (ProgramHost): an exam taken from the menu and
' marked on the review page, the result kept in the results file over a restart, and the results pages.

Public Class RealModeTests
    Private Const Project As String = "004_ZalrovanMosPowerPoint2016/src"
    Private Const Exe As String = "Zalrovan.Mos.PowerPoint2016.exe"
    Private Const Failed As String = "不合格です。次回がんばってください。"

    ' Takes test 1's exam from the menu: the work on the first project, then [次のプロジェクト] on each of its
    ' 7 projects (the last opens the review page) and [採点] there, confirmed; waits for the result.
    Private Shared Sub TakeTest1(agent As ProgramAgent, Optional workOnFirstProject As Action = Nothing)
        agent.ChooseTestMode(1, practice:=False)
        Assert.True(agent.WaitForTask(), agent.OpenFormNames())
        workOnFirstProject?.Invoke()
        For number = 1 To 7
            agent.Click("CommandForm", "FinishLinkLabel", post:=True)
            If number < 7 Then
                Assert.True(WaitFor(Function() agent.CurrentProjectNumber() = number + 1) AndAlso agent.WaitForTask(), agent.OpenFormNames())
            End If
        Next
        Assert.True(agent.WaitForForm("TaskListForm"), agent.OpenFormNames())
        agent.Click("TaskListForm", "MarkImageButtonLabel", post:=True)
        agent.AnswerMessageBox(DialogResult.Yes)
        Assert.True(agent.WaitForForm("MenuForm"), agent.OpenFormNames())
    End Sub

    ' The rows of a table of the results file, each as its columns by name.
    Private Shared Function Rows(file As String, table As String) As List(Of Dictionary(Of String, String))
        Return XDocument.Load(file).Root.Elements(Data + table).Select(Function(row) row.Elements().ToDictionary(Function(c) c.Name.LocalName, Function(c) c.Value)).ToList()
    End Function

    ' Starts the program on a home whose results file holds the given rows.
    Private Shared Function StartWithResults(rows As IEnumerable(Of XElement), Optional prepare As Action(Of String) = Nothing, Optional uiCulture As Globalization.CultureInfo = Nothing) As ProgramHost
        Dim home As String = NewTempFolder().FullName
        Dim results As String = ResultsFile(home)
        Directory.CreateDirectory(Path.GetDirectoryName(results))
        Call New XDocument(New XElement(Data + "MosDataSet", rows)).Save(results)
        Return New ProgramHost(Project, Exe, prepare:=prepare, uiCulture:=uiCulture, userHome:=home)
    End Function

    ' A result of test 1 as the results file keeps it: its project 1 with a work file and that project's 6
    ' tasks, task 1 right and the others wrong (1 / 6 * 1000 = 167 points).
    Private Shared Function Result(id As Integer, taken As Date, workFile As Byte()) As IEnumerable(Of XElement)
        Return {Row("TestResult", ("Id", id), ("TestId", 1), ("IsSuccess", False), ("TestDate", taken), ("Point", 167), ("RequiredTime", "PT30M")),
                Row("ProjectResult", ("Id", id), ("TestResultId", id), ("ProjectId", 1), ("WorkFile", Convert.ToBase64String(workFile)), ("WorkFileName", "p1-1_bp.pptx"))}.
            Concat(Enumerable.Range(1, 6).Select(Function(task) Row("TaskResult", ("Id", -id * 10 + task), ("TestResultId", id), ("ProjectResultId", id), ("TaskId", task), ("Number", task), ("IsSuccess", task = 1))))
    End Function

    ' Task 1-1-1 asks for the slides 京都のご案内 (centred title), 京都について and 人気の観光スポットBest5. The score
    ' counts all of test 1's 33 tasks, a task whose verifier throws on the plain decks as failed; 3 pass (1-1-1 and
    ' two that the plain decks fulfil): 3 / 33 * 1000 = 91, below the pass mark 700.
    <Fact>
    Public Sub AnExamMarksEveryProjectAndItsResultIsKeptOverARestart()
        Dim home As String
        Dim deck As Byte() = Nothing
        Using host As New ProgramHost(Project, Exe)
            home = host.Home
            Dim agent = host.Agent
            Assert.True(agent.WaitForForm("MenuForm"))
            TakeTest1(agent, Sub()
                                 Assert.Equal("p1-1_bp.pptx", Path.GetFileName(agent.WorkFile()))
                                 Assert.InRange(TimeSpan.Parse(agent.Text("CommandForm", "RequiredTimeLabel")), TimeSpan.FromMinutes(49), TimeSpan.FromMinutes(50))
                                 WriteDeck(agent.WorkFile(), "ctrTitle:京都のご案内", "京都について", "人気の観光スポットBest5")
                                 deck = File.ReadAllBytes(agent.WorkFile())
                                 ' Task 1 ticked complete on the instructions page, which [次のプロジェクト] takes in.
                                 agent.TickInstructionsInput("task_iscomplete_1")
                             End Sub)
            Assert.True(WaitFor(Function() agent.Text("MenuForm", "ResultPointLabel") = "91"), agent.Text("MenuForm", "ResultPointLabel"))
            Assert.Equal(Failed, agent.Text("MenuForm", "ResultTextLabel"))
            Assert.Equal("MainReportPanel", agent.ShownResultPage())
            Assert.Equal("True/False/False", agent.TaskStatusOf(1))
            Assert.Equal("False/False/False", agent.TaskStatusOf(2))

            Dim results As String = agent.ResultFilePath()
            Dim testResult = Rows(results, "TestResult").Single()
            Assert.Equal({"1", "91", "false"}, {testResult("TestId"), testResult("Point"), testResult("IsSuccess")})
            Dim projectResults = Rows(results, "ProjectResult")
            Assert.Equal(Enumerable.Range(1, 7).Select(Function(n) $"p1-{n}_bp.pptx"), projectResults.Select(Function(p) p("WorkFileName")))
            Assert.Equal(deck, Convert.FromBase64String(projectResults(0)("WorkFile")))
            Dim taskResults = Rows(results, "TaskResult")
            Assert.Equal(Enumerable.Range(1, 33), taskResults.Select(Function(t) CInt(t("TaskId"))))
            Assert.Equal({1, 11, 28}, taskResults.Where(Function(t) t("IsSuccess") = "true").Select(Function(t) CInt(t("TaskId"))))
        End Using

        Using host As New ProgramHost(Project, Exe, userHome:=home)
            Dim agent = host.Agent
            Assert.True(agent.WaitForForm("MenuForm"))
            agent.Click("MenuForm", "ResultHistoryButton")
            Assert.Contains("|91 点|", agent.ResultListRows().Single())
            agent.ClickResultRow(0, "PointColumn")
            Assert.True(WaitFor(Function() agent.Text("MenuForm", "ResultPointLabel") = "91"))
            Assert.Contains("タスク1○", agent.PageText("MenuForm", "MainWebBrowser"))
        End Using
    End Sub

    ' Pause hides Office and stops the time, Reset asks and gives the project afresh, Abort asks and ends the
    ' exam unmarked.
    <Fact>
    Public Sub AnExamPausesResetsAndAborts()
        Using host As New ProgramHost(Project, Exe)
            Dim agent = host.Agent
            Assert.True(agent.WaitForForm("MenuForm"))
            agent.ChooseTestMode(1, practice:=False)
            Assert.True(agent.WaitForTask(), agent.OpenFormNames())
            Dim work As String = agent.WorkFile()
            Dim given As Byte() = File.ReadAllBytes(work)

            agent.Click("CommandForm", "PauseTestLinkLabel")
            Assert.Equal(FormWindowState.Minimized, agent.OfficeWindowState())
            Dim paused As String = agent.Text("CommandForm", "RequiredTimeLabel")
            Threading.Thread.Sleep(1500)
            Assert.Equal(paused, agent.Text("CommandForm", "RequiredTimeLabel"))
            agent.Click("CommandForm", "PauseTestLinkLabel")
            Assert.Equal(FormWindowState.Normal, agent.OfficeWindowState())

            WriteDeck(work, "京都について")
            agent.Click("CommandForm", "ResetLinkLabel", post:=True)
            agent.AnswerMessageBox(DialogResult.Yes)
            Assert.True(WaitFor(Function() File.Exists(work) AndAlso File.ReadAllBytes(work).SequenceEqual(given)) AndAlso agent.WaitForTask(), agent.OpenFormNames())

            agent.Click("CommandForm", "AbortTestLinkLabel", post:=True)
            agent.AnswerMessageBox(DialogResult.Yes)
            Assert.True(agent.WaitForForm("MenuForm"), agent.OpenFormNames())
            Assert.False(File.Exists(work))
            Assert.False(File.Exists(agent.ResultFilePath()))
        End Using
    End Sub

    ' With a pass mark of 91 (a Japanese resource of the program) an untouched exam of test 1 (3 of 33 tasks,
    ' 91) passes, and of 21 results the oldest goes with its project and task results.
    <Fact>
    Public Sub AnExamPassesAtThePassMarkAndTheOldestOfTooManyResultsGoes()
        Dim kept = Enumerable.Range(1, 20).SelectMany(Function(n) Result(-n, #2026-01-01#.AddDays(n), {}))
        Using host = StartWithResults(kept, prepare:=WithJapaneseText(Exe, "SuccessPoint", "91"), uiCulture:=New Globalization.CultureInfo("ja-JP"))
            Dim agent = host.Agent
            Assert.True(agent.WaitForForm("MenuForm"))
            TakeTest1(agent)
            Assert.True(WaitFor(Function() agent.Text("MenuForm", "ResultTextLabel") = "合格です。おめでとうございます。"), agent.Text("MenuForm", "ResultTextLabel"))

            Dim results As String = agent.ResultFilePath()
            Dim testResults = Rows(results, "TestResult")
            Assert.Equal(Enumerable.Range(2, 20).Select(Function(n) CStr(-n)), testResults.Select(Function(r) r("Id")).OrderByDescending(Function(id) CInt(id)))
            Assert.Equal({"91", "true"}, {testResults.Single(Function(r) r("Id") = "-21")("Point"), testResults.Single(Function(r) r("Id") = "-21")("IsSuccess")})
            Assert.DoesNotContain(Rows(results, "ProjectResult").Concat(Rows(results, "TaskResult")), Function(r) r("TestResultId") = "-1")
        End Using
    End Sub

    ' The results pages on two kept results of test 1: the list, a result's score report, its summary by
    ' section, its printable report with the user's name, its project's work file opened in Office, practice
    ' of its failed tasks, and the deletion of the other result.
    <Fact>
    Public Sub TheResultsPagesShowReviewAndDeleteKeptResults()
        Dim deckFile As String = Path.Combine(NewTempFolder().FullName, "p1-1_bp.pptx")
        WriteDeck(deckFile, "ctrTitle:京都のご案内", "京都について")
        Dim deck As Byte() = File.ReadAllBytes(deckFile)
        Using host = StartWithResults(Result(-1, #2026-01-02 10:00#, deck).Concat(Result(-2, #2026-01-03 10:00#, deck)))
            Dim agent = host.Agent
            Assert.True(agent.WaitForForm("MenuForm"))
            agent.Click("MenuForm", "SettingsButton", post:=True)
            Assert.True(agent.WaitForForm("SettingsForm"), agent.OpenFormNames())
            agent.TypeText("SettingsForm", "UserNameTextBox", "山田 花子")
            agent.Click("SettingsForm", "OkButton")

            agent.Click("MenuForm", "ResultHistoryButton")
            Assert.Equal(2, agent.ResultListRows().Length)
            agent.ClickResultRow(1, "PointColumn")
            Assert.True(WaitFor(Function() agent.Text("MenuForm", "ResultPointLabel") = "167"), agent.OpenFormNames())
            Assert.Contains("タスク1○", agent.PageText("MenuForm", "MainWebBrowser"))
            Assert.Contains("タスク2×", agent.PageText("MenuForm", "MainWebBrowser"))
            agent.ClickIn("MenuForm", "MainTestResultHeader", "SectionButtonLabel")
            Assert.Equal("MainSectionResultPanel", agent.ShownResultPage())
            Assert.Equal("第1章  第1章 17%", agent.SectionRows()(0))
            agent.ClickIn("MenuForm", "MainTestResultHeader", "PrintImageButtonLabel")
            Assert.Equal("MainPrintReportPanel", agent.ShownResultPage())
            Assert.Contains("氏名山田 花子", agent.PageText("MenuForm", "DocumentWebBrowser"))

            ' The project's work file is open in Office until the learner closes it there.
            agent.OpenWorkFileOfProject(1)
            Assert.True(agent.WaitForForm("ResultImagesForm"), agent.OpenFormNames())
            Using reviewed As New Zalrovan.Mos.Mos2016.Core.PresentationDocument(New FileInfo(agent.ReviewedFiles().Single()))
                Assert.Equal({"京都のご案内", "京都について"}, reviewed.GetSlideTitleList())
            End Using
            agent.CloseReviewedFiles()
            Assert.True(WaitFor(Function() Not agent.IsFormShown("ResultImagesForm")), agent.OpenFormNames())

            ' Retry gives the failed tasks, from 1-1-2 on, in practice.
            agent.ClickIn("MenuForm", "MainTestResultHeader", "RetryImageButtonLabel", post:=True)
            Assert.True(agent.WaitForTask(), agent.OpenFormNames())
            Assert.Equal("p1-1-2.pptx", Path.GetFileName(agent.WorkFile()))
            agent.Click("CommandForm", "AbortTestLinkLabel", post:=True)
            agent.AnswerMessageBox(DialogResult.Yes)
            Assert.True(agent.WaitForForm("MenuForm"), agent.OpenFormNames())

            agent.Click("MenuForm", "ResultHistoryButton")
            agent.ClickResultRow(0, "DeleteButtonColumn")
            agent.AnswerMessageBox(DialogResult.OK)
            Assert.True(WaitFor(Function() agent.ResultListRows().Length = 1))
            Assert.Equal({"-1"}, Rows(agent.ResultFilePath(), "TestResult").Select(Function(r) r("Id")))
            Assert.Equal(6, Rows(agent.ResultFilePath(), "TaskResult").Count)
        End Using
    End Sub
End Class
