' 004: the PowerPoint 2016 program on the core, run as its exe runs (ProgramHost).

Public Class PowerPoint2016Tests
    Private Const Project As String = "004_ZalrovanMosPowerPoint2016/src"
    Private Const Exe As String = "Zalrovan.Mos.PowerPoint2016.exe"

    <Fact>
    Public Sub StartsToTheMenuWithTheBanksTests()
        Using host As New ProgramHost(Project, Exe)
            Assert.True(host.Agent.WaitForForm("MenuForm"))
            Assert.Equal({"模擬テスト1", "模擬テスト2", "模擬テスト3", "模擬テスト4", "模擬テスト5"}, host.Agent.MenuTestNames())
        End Using
    End Sub

    ' A Japanese resource file of the program that leaves CourseName blank: the start stops at the text check.
    <Fact>
    Public Sub ABlankResourceTextStopsTheStartWithTheErrorText()
        Using host As New ProgramHost(Project, Exe, prepare:=WithJapaneseText(Exe, "CourseName", " "), uiCulture:=New Globalization.CultureInfo("ja-JP"))
            Assert.Equal("DEBUG:リソースファイルのテキスト定義に不備があります。" & Environment.NewLine & "ResourceText:CourseName is not avaliable." & Environment.NewLine, host.Agent.AnswerMessageBox(DialogResult.OK))
            Assert.True(host.HasEnded())
            Assert.Equal("", host.Agent.OpenFormNames())
        End Using
    End Sub
End Class
