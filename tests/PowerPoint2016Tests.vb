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
    Private Shared Sub AddSatelliteWithBlankCourseName(folder As String)
        Dim program = AssemblyName.GetAssemblyName(IO.Path.Combine(folder, Exe))
        Dim name As New AssemblyName(program.Name & ".resources") With {.Version = program.Version, .CultureInfo = New Globalization.CultureInfo("ja")}
        Dim satelliteFolder As String = IO.Directory.CreateDirectory(IO.Path.Combine(folder, "ja")).FullName
        Dim builder = AppDomain.CurrentDomain.DefineDynamicAssembly(name, Emit.AssemblyBuilderAccess.Save, satelliteFolder)
        Dim resources = builder.DefineDynamicModule(name.Name, name.Name & ".dll").DefineResource(program.Name & ".Resources.ja.resources", "", ResourceAttributes.Public)
        resources.AddResource("CourseName", " ")
        builder.Save(name.Name & ".dll")
    End Sub

    <Fact>
    Public Sub ABlankResourceTextStopsTheStartWithTheErrorText()
        Using host As New ProgramHost(Project, Exe, prepare:=AddressOf AddSatelliteWithBlankCourseName, uiCulture:=New Globalization.CultureInfo("ja-JP"))
            Assert.True(host.Agent.WaitForForm("MessageBoxForm"), host.Agent.OpenFormNames())
            Assert.Equal("DEBUG:リソースファイルのテキスト定義に不備があります。" & Environment.NewLine & "ResourceText:CourseName is not avaliable." & Environment.NewLine, host.Agent.MessageBoxText())
            host.Agent.AnswerMessageBox(DialogResult.OK)
            Assert.True(host.HasEnded())
            Assert.Equal("", host.Agent.OpenFormNames())
        End Using
    End Sub
End Class
