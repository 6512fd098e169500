' Runs a test program (004/005) the way its exe runs, but inside this test process: in an AppDomain of its
' own whose entry assembly is the program (AppDomain.ExecuteAssembly), so the core reads the program's own
' resources, bank and settings, with the process's command line set to the program's (Mono's runtime call),
' so Application.ExecutablePath names the program's exe. A ProgramAgent created in that domain looks at and
' works the program's forms for the test, on the program's UI thread, as a user's clicks would.
Public Class ProgramHost
    Implements IDisposable

    Private ReadOnly _domain As AppDomain
    Private ReadOnly _thread As Thread

    Public ReadOnly Property Agent As ProgramAgent
    Public ReadOnly Property Folder As String
    Public ReadOnly Property Home As String

    ' The program's build output is copied to a folder of its own, which prepare may change before the start.
    ' userHome gives the home of an earlier run (its data and settings), as a restart of the program finds it.
    Public Sub New(projectFolder As String, exeName As String, Optional args As String() = Nothing, Optional prepare As Action(Of String) = Nothing, Optional uiCulture As Globalization.CultureInfo = Nothing, Optional userHome As String = Nothing)
        args = If(args, {})
        Dim root As String = NewTempFolder().FullName
        Folder = Path.Combine(root, "program")
        CopyFolder(BuildOutput(projectFolder), Folder)
        ' The user's data, logs and settings go to a home of this run, with the Office folder an install leaves.
        Home = If(userHome, Path.Combine(root, "home"))
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Home, "data"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Home, "config"))
        Directory.CreateDirectory(Path.Combine(Home, "data", "Microsoft", "Office"))
        prepare?.Invoke(Folder)
        Dim setup As New AppDomainSetup With {
            .ApplicationBase = Folder,
            .ConfigurationFile = Path.Combine(Folder, exeName & ".config")}
        _domain = AppDomain.CreateDomain(exeName, Nothing, setup)
        Dim exe As String = Path.Combine(Folder, exeName)
        Dim commandLine As String() = {exe}.Concat(args).ToArray()
        mono_runtime_set_main_args(commandLine.Length, commandLine)
        _thread = New Thread(Sub()
                                 Try
                                     _domain.ExecuteAssembly(exe, args)
                                 Catch ex As Exception
                                     ' A Main that ends by throwing (or is cut off by the domain's unload) must not
                                     ' end the test process with an unhandled exception on this thread; the test
                                     ' sees what the program did through its forms and files.
                                 End Try
                             End Sub)
        _thread.SetApartmentState(ApartmentState.STA)
        _thread.IsBackground = True
        Agent = CType(_domain.CreateInstanceFromAndUnwrap(New Uri(GetType(ProgramAgent).Assembly.CodeBase).LocalPath, GetType(ProgramAgent).FullName), ProgramAgent)
        If uiCulture IsNot Nothing Then Agent.SetUICulture(uiCulture.Name)
        _thread.Start()
    End Sub

    <Runtime.InteropServices.DllImport("__Internal")>
    Private Shared Function mono_runtime_set_main_args(argc As Integer, argv As String()) As Integer
    End Function

    ' Whether the program's Main has returned.
    Public Function HasEnded(Optional seconds As Integer = 30) As Boolean
        Return _thread.Join(seconds * 1000)
    End Function

    Private Shared Sub CopyFolder(source As String, target As String)
        Directory.CreateDirectory(target)
        For Each subFolder In Directory.GetDirectories(source, "*", SearchOption.AllDirectories)
            Directory.CreateDirectory(subFolder.Replace(source, target))
        Next
        For Each sourceFile In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            File.Copy(sourceFile, sourceFile.Replace(source, target), True)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _thread.IsAlive Then
            Agent.CloseAll()
            _thread.Join(30000)
        End If
        Try
            AppDomain.Unload(_domain)
        Catch ex As CannotUnloadAppDomainException
        End Try
    End Sub
End Class
