' 004's practice mode as the menu drives it (ProgramHost): marking, the ticked tasks, Next, the answer, Reset,
' Abort, and the answer movies.
Public Class PracticeTests
    Private Const Project As String = "004_ZalrovanMosPowerPoint2016/src"
    Private Const Exe As String = "Zalrovan.Mos.PowerPoint2016.exe"

    ' Practice of chapter 1 of test 1: its first task (1-1-1) asks for the slide order 京都のご案内, 京都について,
    ' 人気の観光スポットBest5. [採点] marks the saved work file; Retry gives the task again, Stop ends.
    <Fact>
    Public Sub PracticeMarksTheSavedWorkFile()
        Using host As New ProgramHost(Project, Exe)
            Assert.True(host.Agent.WaitForForm("MenuForm"))
            Dim work As String = host.Agent.PracticeChapter(1, 1)
            Assert.Equal("p1-1-1.pptx", IO.Path.GetFileName(work))

            WriteDeck(work, "ctrTitle:京都のご案内", "京都について", "人気の観光スポットBest5")
            Assert.Equal("正解", host.Agent.Mark())

            host.Agent.Click("MarkResultForm", "RetryButton", post:=True)
            Assert.True(host.Agent.WaitForTask(), host.Agent.OpenFormNames())
            Assert.Equal("不正解", host.Agent.Mark())

            host.Agent.Click("MarkResultForm", "StopButton", post:=True)
            host.Agent.AnswerMessageBox(DialogResult.Yes)
            Assert.True(host.Agent.WaitForForm("MenuForm"), host.Agent.OpenFormNames())
            Assert.False(IO.File.Exists(work))
        End Using
    End Sub

    ' [Try] wants ticked tasks; with 1-2-4 and 1-2-5 ticked it gives 1-2-4 (its answer page on [解答を見る]), then
    ' after marking Next gives 1-2-5, whose settings worker empties PowerPoint's TaskpaneMRU in the registry;
    ' Reset gives the question file anew, Abort ends and puts the user's values back.
    <Fact>
    Public Sub TickedTasksGoOnWithNextAndAbortRestoresTheSettings()
        Const mruKey As String = "Software\Microsoft\Office\16.0\PowerPoint\TaskpaneMRU"
        Using host As New ProgramHost(Project, Exe)
            Assert.True(host.Agent.WaitForForm("MenuForm"))
            host.Agent.SetUserRegistryValue(mruKey, "Item 1", "*C:\slides.pptx")
            Try
                host.Agent.ChooseTestMode(1, practice:=True)
                host.Agent.Click("MenuForm", "TryImageButtonLabel", post:=True)
                Assert.Equal("実行するタスクにチェックをしてから実行してください。", host.Agent.AnswerMessageBox(DialogResult.OK))

                host.Agent.TickTask(2, 4)
                host.Agent.TickTask(2, 5)
                host.Agent.Click("MenuForm", "TryImageButtonLabel", post:=True)
                Assert.True(host.Agent.WaitForTask(), host.Agent.OpenFormNames())
                Assert.Equal("p1-2-4.pptx", IO.Path.GetFileName(host.Agent.WorkFile()))
                host.Agent.Click("CommandForm", "ViewAnswerLinkLabel", post:=True)
                Assert.True(host.Agent.WaitForForm("AnswerForm"), host.Agent.OpenFormNames())
                Assert.StartsWith("p1-2 タスク4", host.Agent.PageText("AnswerForm", "StandardAnswerWebBrowser"))
                host.Agent.CloseForm("AnswerForm")

                host.Agent.Click("CommandForm", "FinishLinkLabel", post:=True)
                Assert.True(host.Agent.WaitForForm("MarkResultForm"), host.Agent.OpenFormNames())
                host.Agent.Click("MarkResultForm", "NextButton", post:=True)
                Assert.True(host.Agent.WaitForTask(), host.Agent.OpenFormNames())
                Dim work As String = host.Agent.WorkFile()
                Assert.Equal("p1-2-5.pptx", IO.Path.GetFileName(work))
                Assert.True(host.Agent.IsOnScreen("CommandForm"))
                Assert.Equal("", host.Agent.UserRegistryValues(mruKey))

                WriteDeck(work, "編集中")
                host.Agent.Click("CommandForm", "ResetLinkLabel", post:=True)
                Assert.True(WaitFor(Function() IO.File.Exists(work) AndAlso IO.File.ReadAllBytes(work).SequenceEqual(IO.File.ReadAllBytes(IO.Path.Combine(host.Folder, "Files", "Workbook", "Test1", "p1-2-5.pptx")))))
                Assert.True(host.Agent.WaitForTask(), host.Agent.OpenFormNames())

                host.Agent.Click("CommandForm", "AbortTestLinkLabel", post:=True)
                host.Agent.AnswerMessageBox(DialogResult.Yes)
                Assert.True(host.Agent.WaitForForm("MenuForm"), host.Agent.OpenFormNames())
                Assert.Equal("Item 1=*C:\slides.pptx", host.Agent.UserRegistryValues(mruKey))
                Assert.False(IO.File.Exists(work))
            Finally
                host.Agent.SetUserRegistryValue(mruKey, Nothing, Nothing)
            End Try
        End Using
    End Sub

    ' [動画解答を見る] without the task's movie says it is missing; with the movie package (the movies and the player
    ' under MOS模擬テスト動画\<course> of the common Videos folder, Mono's being the working folder: the program's,
    ' started the README's way) it starts the player on the task's movie and waits for it to close.
    <Fact>
    Public Sub ViewMovieStartsThePlayerOfTheMoviePackage()
        Dim workingFolder As String = Environment.CurrentDirectory
        Try
            Using host As New ProgramHost(Project, Exe, prepare:=Sub(folder) Environment.CurrentDirectory = folder)
                Assert.True(host.Agent.WaitForForm("MenuForm"))
                host.Agent.PracticeChapter(1, 1)
                host.Agent.Click("CommandForm", "ViewMovieAnswerLinkLabel", post:=True)
                Assert.Equal("この問題の動画解答が見つかりません。" & vbCrLf & "動画解答がインストールされているかご確認ください。", host.Agent.AnswerMessageBox(DialogResult.OK))

                ' The player is where stubs/Setup put it (in the program's folder, copied by the host); the movie is added.
                Assert.True(IO.File.Exists(IO.Path.Combine(host.Folder, "MOS模擬テスト動画", "PowerPoint 2016", "Player", "mos_player2015.exe")))
                IO.File.WriteAllText(IO.Path.Combine(host.Folder, "MOS模擬テスト動画", "PowerPoint 2016", "01-01-01.mp4"), "")
                host.Agent.Click("CommandForm", "ViewMovieAnswerLinkLabel", post:=True)
                ClickWindow("mos_player2015 - 01-01-01.mp4", 52, 24)
                Assert.True(WaitFor(Function() VisibleWindows("mos_player2015").Length = 0))
                Assert.True(host.Agent.IsOnScreen("CommandForm"))
            End Using
        Finally
            Environment.CurrentDirectory = workingFolder
        End Try
    End Sub
End Class
