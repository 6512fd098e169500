' 004: the menu's own jobs, settings and the update, done the README's way through the menu (ProgramHost).
Public Class MenuJobTests
    Private Const Project As String = "004_ZalrovanMosPowerPoint2016/src"
    Private Const Exe As String = "Zalrovan.Mos.PowerPoint2016.exe"

    ' A setting of the program (My.Settings) as it is saved for the next start.
    Private Shared Function SavedSetting(home As String, name As String) As String
        Dim userConfig As String = Directory.GetFiles(home, "user.config", SearchOption.AllDirectories).Single()
        Return XDocument.Load(userConfig).Descendants("setting").SingleOrDefault(Function(s) s.@name = name)?.Value.Trim()
    End Function

    ' [オプション]: the name and the results folder chosen in the folder dialog are saved, and the results file
    ' moves from the data folder to the chosen folder.
    <Fact>
    Public Sub SettingsSaveTheNameAndMoveTheResultsToTheChosenFolder()
        Using host As New ProgramHost(Project, Exe)
            Assert.True(host.Agent.WaitForForm("MenuForm"))
            Dim dataFolder As String = Path.GetDirectoryName(ResultsFile(host.Home))
            File.WriteAllText(ResultsFile(host.Home), "results")
            Dim chosen As String = Directory.CreateDirectory(Path.Combine(host.Home, "results")).FullName

            host.Agent.Click("MenuForm", "SettingsButton", post:=True)
            Assert.True(host.Agent.WaitForForm("SettingsForm"), host.Agent.OpenFormNames())
            Assert.Equal(dataFolder, host.Agent.Text("SettingsForm", "ResultDatSavePathTextBox"))
            host.Agent.TypeText("SettingsForm", "UserNameTextBox", "山田 花子")
            host.Agent.Click("SettingsForm", "BrowseButton", post:=True)
            host.Agent.ChooseFolder(chosen)
            Assert.True(WaitFor(Function() host.Agent.Text("SettingsForm", "ResultDatSavePathTextBox") = chosen))
            host.Agent.Click("SettingsForm", "OkButton")

            Assert.Equal({"Zalrovan.Mos.PowerPoint2016.Result.dat"}, Directory.GetFiles(chosen).Select(AddressOf Path.GetFileName))
            Assert.Equal("results", File.ReadAllText(Path.Combine(chosen, "Zalrovan.Mos.PowerPoint2016.Result.dat")))
            Assert.False(File.Exists(ResultsFile(host.Home)))
            Assert.Equal(chosen, SavedSetting(host.Home, "ResultDatSavePath"))
            Assert.Equal("山田 花子", SavedSetting(host.Home, "UserName"))
        End Using
    End Sub

    ' The support site of the program's UpdateInfoFileUrls (http://127.0.0.1:8080/UpdateInfo.xml) on this machine.
    Private Class SupportSite
        Implements IDisposable

        Private ReadOnly _listener As New HttpListener
        Private ReadOnly _updateInfo As Byte()

        Public Sub New(updateInfo As XDocument)
            _updateInfo = System.Text.Encoding.UTF8.GetBytes(updateInfo.ToString())
            _listener.Prefixes.Add("http://127.0.0.1:8080/")
            _listener.Start()
            Dim serve As New Threading.Thread(Sub()
                                                   Try
                                                       While True
                                                           Dim context = _listener.GetContext()
                                                           If context.Request.Url.AbsolutePath = "/UpdateInfo.xml" Then
                                                               context.Response.OutputStream.Write(_updateInfo, 0, _updateInfo.Length)
                                                           Else
                                                               context.Response.StatusCode = 404
                                                           End If
                                                           context.Response.Close()
                                                       End While
                                                   Catch ex As Exception
                                                   End Try
                                               End Sub) With {.IsBackground = True}
            serve.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _listener.Close()
        End Sub
    End Class

    Private Shared Function UpdateRow(version As String, releaseDate As String, file As String) As XElement
        Return Row("UpdateInfo", ("Version", version), ("ReleaseDate", releaseDate), ("ReleaseNote", "更新 " & version), ("FileName", file))
    End Function

    ' The program restarted by the update manager with "/uv 5.02.3000.00" stores that version. Its menu then offers
    ' the versions on the support site newer than it, and [インストール] starts UpdateManager.exe beside the program
    ' with the newest version and the zips in version order, leaving the program open for it to close. (A recorder
    ' of its arguments stands in for UpdateManager.exe: the real one would close its parent, this test process.)
    <Fact>
    Public Sub UpdateOffersTheNewerVersionsAndHandsThemToTheUpdateManager()
        Using site As New SupportSite(New XDocument(New XElement(Data + "MosDataSet",
                                                                 UpdateRow("5.00.1000.00", "2024-01-10", "update500.zip"),
                                                                 UpdateRow("5.10.0000.00", "2024-06-01", "update510.zip"),
                                                                 UpdateRow("5.02.3000.00", "2024-02-01", "update502.zip"),
                                                                 UpdateRow("5.03.0000.00", "2024-03-01", "update503.zip"))))
            Dim placeRecorder = Sub(folder As String)
                                    File.Copy(Path.Combine(BuildOutput("tests/UpdateParent"), "UpdateParent.exe"), Path.Combine(folder, "UpdateManager.exe"), True)
                                    File.Copy(Path.Combine(BuildOutput("tests/UpdateParent"), "UpdateParent.exe.config"), Path.Combine(folder, "UpdateManager.exe.config"), True)
                                End Sub
            Using host As New ProgramHost(Project, Exe, args:={"/uv", "5.02.3000.00"}, prepare:=placeRecorder)
                Assert.True(host.Agent.WaitForForm("MenuForm"))
                Assert.Equal("5.02.3000.00", SavedSetting(host.Home, "LastUpdateVersion"))
                Assert.True(WaitFor(Function() host.Agent.Text("MenuForm", "UpdateButton") = "更新プログラムの確認 (2)"), host.Agent.Text("MenuForm", "UpdateButton"))

                host.Agent.Click("MenuForm", "UpdateButton")
                Assert.StartsWith("2 件の更新プログラムがあります。", host.Agent.Text("MenuForm", "DescriptionLabel"))
                Assert.True(WaitFor(Function() If(host.Agent.PageFirstColumn("MenuForm", "UpdateInfoWebBrowser"), {}).SequenceEqual({"5.10.0000.00", "5.03.0000.00"})))

                host.Agent.Click("MenuForm", "InstallButton", post:=True)
                Dim arguments As String = Path.Combine(host.Folder, "restarted.txt")
                Assert.True(WaitFor(Function() File.Exists(arguments)), host.Agent.OpenFormNames())
                Assert.Equal("5.10.0000.00 http://127.0.0.1:8080/update503.zip http://127.0.0.1:8080/update510.zip", File.ReadAllText(arguments))
                Assert.False(host.HasEnded(1))
                Assert.True(host.Agent.IsFormShown("MenuForm"), host.Agent.OpenFormNames())
            End Using
        End Using
    End Sub

    ' With nothing serving the support site, the update check's thread writes the log first: its warning is in the
    ' log file while the program runs, with its timestamp, as Main.Run sets up the one log of every thread.
    <Fact>
    Public Sub TheUpdateChecksWarningIsLoggedAtOnceWithItsTimestamp()
        Using host As New ProgramHost(Project, Exe)
            Assert.True(host.Agent.WaitForForm("MenuForm"))
            Dim logText = Function()
                              Dim log As String = Directory.GetFiles(host.Home, "Zalrovan.Mos.PowerPoint2016.log", SearchOption.AllDirectories).SingleOrDefault()
                              If log Is Nothing Then Return ""
                              Using reader As New StreamReader(New FileStream(log, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                                  Return reader.ReadToEnd()
                              End Using
                          End Function
            Assert.True(WaitFor(Function() Text.RegularExpressions.Regex.IsMatch(logText(), "ReloadUpdateInfoBySupportSite http://127\.0\.0\.1:8080/UpdateInfo\.xml[^\t]*\t\d{4}-\d\d-\d\d \d\d:\d\d:\d\dZ\t\d+\n"), 30), logText())
        End Using
    End Sub

    ' [動作がおかしいと思ったら] shows Files\Attention\Attention.html; without that page the menu has no such button.
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub TheAttentionButtonShowsTheAttentionPageWhenItExists(pageExists As Boolean)
        Dim removePage = Sub(folder As String)
                             If Not pageExists Then File.Delete(Path.Combine(folder, "Files", "Attention", "Attention.html"))
                         End Sub
        Using host As New ProgramHost(Project, Exe, prepare:=removePage)
            Assert.True(host.Agent.WaitForForm("MenuForm"))
            Assert.Equal(pageExists, host.Agent.IsShown("MenuForm", "AttentionButton"))
            If pageExists Then
                host.Agent.Click("MenuForm", "AttentionButton", post:=True)
                Assert.True(host.Agent.WaitForForm("AttentionForm"), host.Agent.OpenFormNames())
                Assert.True(WaitFor(Function() host.Agent.PageTitle("AttentionForm", "AttentionWebBrowser") = "動作がおかしいと思ったら"))
            End If
        End Using
    End Sub
End Class
