' 001: the update manager closes its parent, applies the downloaded zips beside it and restarts it.
Public Class UpdateManagerTests

    ''' <summary>
    ''' Puts the test parent alone in a fresh app folder and starts it with --launch, so the update
    ''' manager runs as its child with version 1.2.3 and the zip URL; the XDG folders under the temp
    ''' folder keep the manager's data and logs inside it.
    ''' </summary>
    Private Shared Function StartUpdate(zipUrl As String, folder As DirectoryInfo) As DirectoryInfo
        Dim app As DirectoryInfo = folder.CreateSubdirectory("app")
        File.Copy(Path.Combine(BuildOutput("tests/UpdateParent"), "UpdateParent.exe"), Path.Combine(app.FullName, "UpdateParent.exe"))
        Dim environment As New Dictionary(Of String, String) From {
            {"XDG_DATA_HOME", Path.Combine(folder.FullName, "data")},
            {"XDG_CONFIG_HOME", Path.Combine(folder.FullName, "config")},
            {"MONO_IOMAP", "all"}}
        Dim updater As String = Path.Combine(BuildOutput("001_ZalrovanMosUpdateManager/src"), "UpdateManager.exe")
        ' Dispose only releases the process handle; the parent keeps running until the update
        ' manager closes it.
        Run("mono", $"""{app.FullName}/UpdateParent.exe"" --launch ""{updater}"" 1.2.3 {zipUrl}", environment).Dispose()
        Return app
    End Function

    ' The update manager logs its last step before it waits for [OK].
    Private Shared Function LogHas(folder As DirectoryInfo, text As String) As Boolean
        Dim config As New DirectoryInfo(Path.Combine(folder.FullName, "config"))
        ' The logs are searched in every subfolder, since XDG_CONFIG_HOME points the manager's
        ' config under this folder.
        Return config.Exists AndAlso config.GetFiles("*.log", SearchOption.AllDirectories).Any(Function(f) File.ReadAllText(f.FullName).Contains(text))
    End Function

    ' Waits until the update manager has logged its last step, clicks its [OK] as a user would and waits
    ' for the parent it restarts to record its arguments; gives the file they are in.
    Private Shared Function ConfirmAndWaitForRestart(folder As DirectoryInfo, app As DirectoryInfo, lastStep As String) As String
        Assert.True(WaitFor(Function() LogHas(folder, lastStep)))
        ' Clicks 101 pixels from the right and 30 from the bottom of the window titled as the
        ' update manager's, where its [OK] is expected.
        ClickWindow("更新プログラムの適用中", 101, 30)
        Dim restarted As String = Path.Combine(app.FullName, "restarted.txt")
        ' The file appears only when the parent is started again without --launch, so it marks the
        ' restart.
        Assert.True(WaitFor(Function() File.Exists(restarted)))
        Return restarted
    End Function

    <Fact>
    Public Sub AppliesTheZipBesideTheParentAndRestartsItWithTheVersion()
        Dim folder As DirectoryInfo = NewTempFolder()
        Dim zipPath As String = Path.Combine(folder.FullName, "update.zip")
        ' The zip holds Files/new.txt and Version; the asserts expect both beside the parent at
        ' the same relative paths.
        Using zip As ZipArchive = ZipFile.Open(zipPath, ZipArchiveMode.Create)
            Using writer As New StreamWriter(zip.CreateEntry("Files/new.txt").Open())
                writer.Write("new")
            End Using
            Using writer As New StreamWriter(zip.CreateEntry("Version").Open())
                writer.Write("1.2.3")
            End Using
        End Using

        Dim app As DirectoryInfo = StartUpdate(New Uri(zipPath).AbsoluteUri, folder)
        Dim restarted As String = ConfirmAndWaitForRestart(folder, app, "UpdateTemp を削除しました")
        Assert.Equal("new", File.ReadAllText(Path.Combine(app.FullName, "Files", "new.txt")))
        Assert.Equal("1.2.3", File.ReadAllText(Path.Combine(app.FullName, "Version")))
        ' The restarted parent records its arguments, here the version passed on as "/uv 1.2.3".
        Assert.Equal("/uv 1.2.3", File.ReadAllText(restarted))
        ' After a successful update the manager's work folder under the data home is gone.
        Assert.False(Directory.Exists(Path.Combine(folder.FullName, "data", "Zalrovan", "UpdateManager", "Work", "UpdateTemp")))
    End Sub

    <Fact>
    Public Sub AFailedDownloadAppliesNothingAndRestartsWithoutVersion()
        Dim folder As DirectoryInfo = NewTempFolder()
        Dim app As DirectoryInfo = StartUpdate(New Uri(Path.Combine(folder.FullName, "missing.zip")).AbsoluteUri, folder)
        Dim restarted As String = ConfirmAndWaitForRestart(folder, app, "ダウンロードに失敗しました")
        ' No arguments at all: after a failed download the parent is restarted without a version.
        Assert.Equal("", File.ReadAllText(restarted))
        ' Only the parent and its record remain, nothing from a zip; ordinal order puts "U" before
        ' "r".
        Assert.Equal({"UpdateParent.exe", "restarted.txt"}, app.GetFiles().Select(Function(f) f.Name).OrderBy(Function(n) n, StringComparer.Ordinal))
        Assert.Empty(app.GetDirectories())
    End Sub
End Class
