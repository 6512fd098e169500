' Runs the application's start-up sequence and shares the command-line arguments and trial flag
' with the rest of the program. Run stores both in shared fields and checks that every
' ResourceNames and MessageTypes value has non-blank text. It then sets up the default file log
' writer, may record an update version passed with "/uv", and checks that Office is ready,
' including a named sub-process if one is given. Finally it copies the support files and runs
' MenuForm as the message loop. A failed check returns before any form opens.
Imports System.Collections.ObjectModel
Imports System.Diagnostics
Imports System.Text
Imports System.Windows.Forms

Public Class Main

#Region "Field"

    ''' <summary>
    ''' These fields are written only by Run, so CommandLineArgs returns Nothing and IsTrial returns
    ''' False until Run has been called.
    ''' </summary>
    Private Shared _commandLineArgs As ReadOnlyCollection(Of String)
    Private Shared _isTrial As Boolean

#End Region

#Region "Constructor"

    Public Sub New()
    End Sub

#End Region

#Region "Property"

    Friend Shared ReadOnly Property CommandLineArgs As ReadOnlyCollection(Of String)
        Get
            Return Main._commandLineArgs
        End Get
    End Property

    Friend Shared ReadOnly Property IsTrial As Boolean
        Get
            Return Main._isTrial
        End Get
    End Property

#End Region

#Region "Method"

    Public Shared Sub Run(ByVal commandLineArgs As ReadOnlyCollection(Of String), Optional ByVal isTrial As Boolean = False, Optional ByVal subProcessName As String = "")
        Main._commandLineArgs = commandLineArgs
        Main._isTrial = isTrial

        ' Validation comes before the log writer is configured, so a resource failure shows only
        ' the message box and leaves logging untouched.
        Dim validationError As String = Main.CheckValidResourceTexts()
        If Not String.IsNullOrEmpty(validationError) Then
            MessageBox.Show(validationError, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        With LogUtility.Log.DefaultFileLogWriter
            Debug.WriteLine(String.Format("LogFile:{0}", .FullLogFileName))
            .AutoFlush = True
            .TraceOutputOptions = TraceOptions.DateTime Or TraceOptions.Timestamp
        End With

        ' 起動時に渡された更新バージョンを設定する
        '   起動コマンド: >ribbon.exe /uv 3.1.0.0 /log xxx
        If commandLineArgs.Contains("/uv") AndAlso commandLineArgs.IndexOf("/uv") + 1 < commandLineArgs.Count Then
            Dim updateVersionArgIndex As Integer = commandLineArgs.IndexOf("/uv") + 1
            Dim updateVersion As String = commandLineArgs.Item(updateVersionArgIndex)
            With SettingUtility.Instance
                .LastUpdateVersion = updateVersion
            End With
        End If

        ' Officeアプリケーションの状態を確認
        If Not OfficeManagerFactory.IsReady() Then Exit Sub
        ' サブプロセスのOfficeアプリケーションの状態を確認
        If Not String.IsNullOrEmpty(subProcessName) Then
            ' The sub-process is checked only after the main Office check has passed, and only
            ' when a name was supplied.
            If Not OfficeManagerFactory.IsReady(subProcessName, True) Then Exit Sub
        End If

        ' 起動に必要なファイルをコピーする
        InitializeBasicFiles()

        ' メニューフォームを起動する
        Using form As MenuForm = New MenuForm()
            ' Application.Run blocks until the menu form closes, and the Using block disposes the
            ' form afterwards.
            Application.Run(form)
        End Using

    End Sub

    ''' <summary>
    ''' Each file name is resolved with GetSourceFileInfo and handed to ExistAndCopyToDataDirectory.
    ''' The ReportDocument XSLT goes through CopyXsltResource instead.
    ''' </summary>
    Private Shared Sub InitializeBasicFiles()
        FileUtility.ExistAndCopyToDataDirectory(FileUtility.GetSourceFileInfo("Instructions.css"))
        FileUtility.ExistAndCopyToDataDirectory(FileUtility.GetSourceFileInfo("Instructions.js"))
        FileUtility.ExistAndCopyToDataDirectory(FileUtility.GetSourceFileInfo("AnswerMethod.css"))
        FileUtility.ExistAndCopyToDataDirectory(FileUtility.GetSourceFileInfo("ReportDocument.css"))
        FileUtility.ExistAndCopyToDataDirectory(FileUtility.GetSourceFileInfo("Tasks.css"))
        FileUtility.ExistAndCopyToDataDirectory(FileUtility.GetSourceFileInfo("TaskList.css"))
        FileUtility.ExistAndCopyToDataDirectory(FileUtility.GetSourceFileInfo("jquery.min.js"))
        FileUtility.ExistAndCopyToDataDirectory(FileUtility.GetSourceFileInfo("MarkResult.css"))
        FileUtility.CopyXsltResource("ReportDocument")
    End Sub

    ''' <summary>
    ''' Returns String.Empty when every text is present. Otherwise it returns a header line followed
    ''' by one line per missing entry, and Run treats any non-empty result as fatal.
    ''' </summary>
    Private Shared Function CheckValidResourceTexts() As String
        Dim errorText As String = String.Empty
        Dim sb As System.Text.StringBuilder = New StringBuilder()

        For Each resource As ResourceNames In System.Enum.GetValues(GetType(ResourceNames))
            Dim resourceText As String = AssemblyUtility.GetResourceText(resource)
            ' Whitespace-only text counts as missing, not just Nothing or empty.
            If String.IsNullOrWhiteSpace(resourceText) Then
                sb.AppendLine(String.Format("ResourceText:{0} is not avaliable.", resource.ToString()))
            End If
            ' Every entry is written to debug output, including valid ones, as the name, a
            ' newline, then the text in brackets.
            System.Diagnostics.Debug.WriteLine(String.Format("ResourceText:{0}{2}[{1}]", resource.ToString(), resourceText, System.Environment.NewLine))
        Next

        For Each message As MessageTypes In System.Enum.GetValues(GetType(MessageTypes))
            Dim messageText As String = AssemblyUtility.GetMessageText(message)
            If String.IsNullOrWhiteSpace(messageText) Then
                sb.AppendLine(String.Format("MessageText:{0} is not avaliable.", message.ToString()))
            End If
            System.Diagnostics.Debug.WriteLine(String.Format("MessageText:{0}{2}[{1}]", message.ToString(), messageText, System.Environment.NewLine))
        Next

        ' The header is added only when at least one entry failed, which keeps the empty-string
        ' success signal intact.
        If sb.Length > 0 Then
            errorText = String.Concat("DEBUG:リソースファイルのテキスト定義に不備があります。", System.Environment.NewLine)
            errorText = String.Concat(errorText, sb.ToString())
        End If

        Return errorText
    End Function

#End Region
End Class
