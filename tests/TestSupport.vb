<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Paths of the built programs and small process helpers shared by the tests.
Public Module TestSupport
    Public ReadOnly Property OutputFolder As String = Path.GetDirectoryName(New Uri(GetType(TestSupport).Assembly.CodeBase).LocalPath)

    Public ReadOnly Property Configuration As String = New DirectoryInfo(OutputFolder).Name

    Public ReadOnly Property RepositoryRoot As String = New DirectoryInfo(OutputFolder).Parent.Parent.Parent.FullName

    ' The output folder of a project's build, e.g. BuildOutput("001_ZalrovanMosUpdateManager/src").
    Public Function BuildOutput(projectFolder As String) As String
        Return Path.Combine(RepositoryRoot, projectFolder, "bin", Configuration)
    End Function

    Public Function NewTempFolder() As DirectoryInfo
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "zmt-" & Guid.NewGuid().ToString("N")))
    End Function

    Public Function Run(fileName As String, arguments As String, Optional environment As Dictionary(Of String, String) = Nothing) As Process
        Dim info As New ProcessStartInfo(fileName, arguments) With {.UseShellExecute = False}
        If environment IsNot Nothing Then
            For Each pair In environment
                info.EnvironmentVariables(pair.Key) = pair.Value
            Next
        End If
        Return Process.Start(info)
    End Function

    Public Function RunToEnd(fileName As String, arguments As String) As String
        Dim info As New ProcessStartInfo(fileName, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(info)
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output
        End Using
    End Function

    ' Waits until the condition holds or the time is up; returns whether it held.
    Public Function WaitFor(condition As Func(Of Boolean), Optional seconds As Integer = 60) As Boolean
        Dim limit As Date = Date.Now.AddSeconds(seconds)
        While Date.Now < limit
            If condition() Then Return True
            Threading.Thread.Sleep(250)
        End While
        Return condition()
    End Function

    ' The visible top-level windows whose title matches the pattern (a regular expression; "" matches every
    ' window, also those without a title), as xdotool lists them.
    Public Function VisibleWindows(Optional namePattern As String = "") As String()
        Return RunToEnd("xdotool", $"search --onlyvisible --name ""{namePattern}""").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ' Clicks a point of the first top-level window whose title holds the text, as a user would (xdotool).
    Public Sub ClickWindow(titlePart As String, fromRight As Integer, fromBottom As Integer)
        Dim window As String = Nothing
        Assert.True(WaitFor(Function()
                                window = RunToEnd("xdotool", "search --onlyvisible --name .").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault(Function(w) RunToEnd("xdotool", "getwindowname " & w).Contains(titlePart))
                                Return window IsNot Nothing
                            End Function), "no window titled " & titlePart)
        Dim geometry As String() = RunToEnd("xdotool", "getwindowgeometry --shell " & window).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim width As Integer = CInt(geometry.First(Function(l) l.StartsWith("WIDTH=")).Substring(6))
        Dim height As Integer = CInt(geometry.First(Function(l) l.StartsWith("HEIGHT=")).Substring(7))
        RunToEnd("xdotool", $"mousemove --window {window} {width - fromRight} {height - fromBottom} click 1")
    End Sub

    ' A prepare step for ProgramHost: a Japanese resource file (satellite assembly) of the program exe, beside
    ' it in the program's folder, with one text of its own.
    Public Function WithJapaneseText(exe As String, name As String, value As String) As Action(Of String)
        Return Sub(folder)
                   Dim program = AssemblyName.GetAssemblyName(Path.Combine(folder, exe))
                   Dim satellite As New AssemblyName(program.Name & ".resources") With {.Version = program.Version, .CultureInfo = New Globalization.CultureInfo("ja")}
                   Dim builder = AppDomain.CurrentDomain.DefineDynamicAssembly(satellite, Emit.AssemblyBuilderAccess.Save, Directory.CreateDirectory(Path.Combine(folder, "ja")).FullName)
                   builder.DefineDynamicModule(satellite.Name, satellite.Name & ".dll").DefineResource(program.Name & ".Resources.ja.resources", "", ResourceAttributes.Public).AddResource(name, value)
                   builder.Save(satellite.Name & ".dll")
               End Sub
    End Function

    ' The results file of 004 (PowerPoint 2016) in a user's home as ProgramHost sets it up: the program keeps
    ' it in its data folder under XDG_DATA_HOME (FileUtility.DataPath) until the settings move it.
    Public Function ResultsFile(home As String) As String
        Return Path.Combine(home, "data", "Zalrovan", "Zalrovan MOS 模擬テスト PowerPoint 2016", "Zalrovan.Mos.PowerPoint2016.Result.dat")
    End Function

    ' The namespace of the program's data set (MosDataSet) in its XML files: the results file and the
    ' support site's update list.
    Public ReadOnly Data As XNamespace = "http://tempuri.org/MosDataSet.xsd"

    ' A row of a table of a MosDataSet XML file, its columns given by name.
    Public Function Row(table As String, ParamArray columns As (Name As String, Value As Object)()) As XElement
        Return New XElement(Data + table, columns.Select(Function(c) New XElement(Data + c.Name, c.Value)))
    End Function
End Module
