' Stand-in for an Office 2016 install as the programs check it: writes, in Mono's registry, the file
' associations Office leaves for .pptx/.xlsx/.docx (HKEY_CLASSES_ROOT\<ext> -> ProgID -> shell\open\command),
' pointing at the Office stand-in's file beside this program, and creates the user's Office settings folder
' (LocalApplicationData\Microsoft\Office); and, for the answer-movie package installed apart from the programs,
' its player (the stand-in mos_player2015.exe) where each program looks for it. Running it again rewrites the same.
Module Setup

    ''' <summary>
    ''' Each document extension with the ProgID Office 2016 registers for it.
    ''' </summary>
    Private ReadOnly Associations As String(,) = {
        {".pptx", "PowerPoint.Show.12"},
        {".xlsx", "Excel.Sheet.12"},
        {".docx", "Word.Document.12"}
    }

    ''' <summary>
    ''' Each test program's folder and course name. The movie package keeps its player in
    ''' &lt;common Videos&gt;\MOS模擬テスト動画\&lt;course&gt;\Player; Mono's common Videos folder is "", so a program
    ''' looks there under its working folder, which is its output folder when started the README's way.
    ''' </summary>
    Private ReadOnly Programs As String(,) = {
        {"004_ZalrovanMosPowerPoint2016", "PowerPoint 2016"},
        {"005_ZalrovanMosPowerPoint2019", "PowerPoint 2019"}
    }

    Sub Main()
        Dim officeFile As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Zalrovan.Stubs.Office.dll")
        If Not System.IO.File.Exists(officeFile) Then
            Throw New System.IO.FileNotFoundException("The Office stand-in is not beside Setup.exe; build stubs/Setup first.", officeFile)
        End If
        ' The path is quoted only when it holds a space, as a command line needs it.
        Dim program As String = If(officeFile.Contains(" "), """" & officeFile & """", officeFile)
        Dim command As String = program & " ""%1"""

        For i As Integer = 0 To Associations.GetUpperBound(0)
            Dim extension As String = Associations(i, 0)
            Dim progId As String = Associations(i, 1)
            Using extensionKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(extension)
                extensionKey.SetValue(String.Empty, progId)
            End Using
            Using commandKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.CreateSubKey(progId & "\shell\open\command")
                commandKey.SetValue(String.Empty, command)
            End Using
            Console.WriteLine("{0} -> {1} -> {2}", extension, progId, command)
        Next

        Dim settingsFolder As String = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Microsoft", "Office")
        System.IO.Directory.CreateDirectory(settingsFolder)
        Console.WriteLine("Office settings folder: {0}", settingsFolder)

        ' This program runs from stubs/Setup/bin/<configuration>; the programs' output folders have the same configuration.
        Dim setupFolder As New System.IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Dim root As String = setupFolder.Parent.Parent.Parent.Parent.FullName
        For i As Integer = 0 To Programs.GetUpperBound(0)
            Dim playerFolder As String = System.IO.Path.Combine(root, Programs(i, 0), "src", "bin", setupFolder.Name, "MOS模擬テスト動画", Programs(i, 1), "Player")
            System.IO.Directory.CreateDirectory(playerFolder)
            System.IO.File.Copy(System.IO.Path.Combine(setupFolder.FullName, "mos_player2015.exe"), System.IO.Path.Combine(playerFolder, "mos_player2015.exe"), True)
            Console.WriteLine("Movie player: {0}", playerFolder)
        Next
    End Sub

End Module
