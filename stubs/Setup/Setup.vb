' Stand-in for an Office 2016 install as the programs check it: writes, in Mono's registry, the file
' associations Office leaves for .pptx/.xlsx/.docx (HKEY_CLASSES_ROOT\<ext> -> ProgID -> shell\open\command),
' pointing at the Office stand-in's file beside this program, and creates the user's Office settings folder
' (LocalApplicationData\Microsoft\Office). Running it again rewrites the same values.
Module Setup

    ''' <summary>
    ''' Each document extension with the ProgID Office 2016 registers for it.
    ''' </summary>
    Private ReadOnly Associations As String(,) = {
        {".pptx", "PowerPoint.Show.12"},
        {".xlsx", "Excel.Sheet.12"},
        {".docx", "Word.Document.12"}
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
    End Sub

End Module
