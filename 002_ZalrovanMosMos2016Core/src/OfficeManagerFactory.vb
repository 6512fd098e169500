' Decides whether the applications this program drives can be used by looking for running
' processes whose names come from a comma-separated resource list, and asks the user whether to
' close any that are found. File names and extensions are mapped to the shared Word16Manager,
' Excel16Manager or PowerPoint16Manager instance, and every manager handed out is recorded so that
' Quit can later ask each one to quit. Two pieces of shared state back this: the process-name
' list, loaded on first use, and the list of managers handed out.
Imports System.IO

Public Class OfficeManagerFactory

#Region "フィールド"
    Private Shared _officeProcessName As List(Of String)
    Private Shared _usedManagers As New List(Of AbstractOfficeManager)
#End Region

    ''' <summary>
    ''' 使用可能か調べる
    ''' </summary>
    Public Shared Function IsReady() As Boolean
        ' Nothing running means the program is ready, with no prompt.
        If Not IsAlreadyRunOfficeApplication() Then Return True

        ' Button2 (No) is the default, so pressing Enter declines; declining returns False and
        ' closes nothing.
        If MessageBox.Show(AssemblyUtility.GetMessageText(MessageTypes.MessageIsAlreadyRunOfficeApplication),
                           Application.ProductName,
                           MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question,
                           MessageBoxDefaultButton.Button2,
                           MessageBoxOptions.ServiceNotification) = DialogResult.No Then Return False

        Dim ret = False
        Try
            ' After the close attempt the processes are checked again, so any process that ignored
            ' the close request or outlived the wait keeps ret True.
            QuitAll()
            ret = IsAlreadyRunOfficeApplication()
        Catch ex As Exception
            ' A failure while closing or checking counts as still running.
            ret = True
        End Try

        If ret Then
            MessageBox.Show(AssemblyUtility.GetMessageText(MessageTypes.MessageCouldNotEndOfficeApplication),
                            Application.ProductName,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Asterisk,
                            MessageBoxDefaultButton.Button1,
                            MessageBoxOptions.ServiceNotification)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' 使用可能か調べる
    ''' </summary>
    ''' <param name="processName"></param>
    Public Shared Function IsReady(processName As String, Optional isSubApplication As Boolean = False) As Boolean
        ' Same flow as the parameterless overload, limited to the one process name.
        If Not IsAlreadyRunOfficeApplication(processName) Then Return True

        ' isSubApplication only switches the messages to the sub-application texts; the process
        ' checked is always processName.
        If MessageBox.Show(AssemblyUtility.GetMessageText(If(isSubApplication, MessageTypes.MessageIsAlreadyRunSubApplication, MessageTypes.MessageIsAlreadyRunOfficeApplication)),
                   Application.ProductName,
                   MessageBoxButtons.YesNo,
                   MessageBoxIcon.Question,
                   MessageBoxDefaultButton.Button2,
                   MessageBoxOptions.ServiceNotification) = DialogResult.No Then Return False

        Dim ret = False
        Try
            QuitAll(processName)
            ' The re-check decides the result, exactly as in the parameterless overload.
            ret = IsAlreadyRunOfficeApplication(processName)
        Catch ex As Exception
            ret = True
        End Try

        If ret Then
            MessageBox.Show(AssemblyUtility.GetMessageText(If(isSubApplication, MessageTypes.MessageCouldNotEndSubApplication, MessageTypes.MessageCouldNotEndOfficeApplication)),
                            Application.ProductName,
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Asterisk,
                            MessageBoxDefaultButton.Button1,
                            MessageBoxOptions.ServiceNotification)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Office製品のプロセス名の一覧
    ''' </summary>
    Private Shared ReadOnly Property OfficeApplicationProcessNames As List(Of String)
        Get
            ' The resource is read and split only once, and later calls reuse the cached list.
            ' Entries are not trimmed, so a resource such as "a,b" yields "a" and "b", but "a, b"
            ' yields "a" and " b".
            If _officeProcessName Is Nothing Then
                Dim names As String = AssemblyUtility.GetResourceText(ResourceNames.ApplicationNames)
                Dim nameList() As String = names.Split(","c)
                _officeProcessName = New List(Of String)
                _officeProcessName.AddRange(nameList)
            End If
            Return _officeProcessName
        End Get
    End Property

#Region "public GetManagerByFileExtension(file extension) AbstractOfficeManagerを返す"
    ''' <summary>
    ''' 拡張子からマネージャークラスを返します。
    ''' </summary>
    Public Shared Function GetManagerByFileName(fileName As String) As AbstractOfficeManager
        'ファイルの拡張子を抽出する
        Dim ext As String = Path.GetExtension(fileName)
        ' Path.GetExtension keeps the leading dot, so "report.docx" gives ".docx", which matches
        ' the Case labels below.
        Return GetManagerByFileExtension(ext)
    End Function

    Public Shared Function GetManagerByFileExtension(extension As String) As AbstractOfficeManager
        Dim manager As AbstractOfficeManager

        ' Unlisted extensions and the two database extensions return Nothing and are not recorded
        ' in _usedManagers.
        Select Case extension
            Case ".docx", ".docm", ".doc"
                manager = Word16Manager.Instance
            Case ".xlsx", ".xlsm", ".xls", ".csv", ".xltm"
                manager = Excel16Manager.Instance
            Case ".pptx", ".pptm", ".ppt"
                manager = PowerPoint16Manager.Instance
            Case ".accdb", ".mdb"
                Return Nothing
            Case Else
                Return Nothing
        End Select

        ' Each distinct manager is recorded once, so Quit reaches it once.
        If Not _usedManagers.Contains(manager) Then
            _usedManagers.Add(manager)
        End If

        Return manager
    End Function

#End Region


#Region "終了処理"

    ''' <summary>
    ''' 各マネージャークラスに終了処理を依頼します。
    ''' </summary>
    Public Shared Sub Quit()
        ' The list is never cleared, so a manager that has quit stays recorded and is asked again
        ' on the next call.
        For Each item In _usedManagers
            item.Quit(False)
        Next
    End Sub

    ''' <summary>
    ''' すべてのOffice製品のプロセスを終了します。
    ''' </summary>
    Public Shared Sub QuitAll()
        ' Every configured name is processed, even after one has already been closed.
        For Each name In OfficeApplicationProcessNames
            QuitAll(name)
        Next
    End Sub

    Public Shared Sub QuitAll(processName As String)
        '指定プロセスが起動していれば終了させる
        Dim prclist() As Process = Process.GetProcessesByName(processName)

        For Each prc As Process In prclist
            ' CloseMainWindow only asks the process to close; a process with no main window, or
            ' one that refuses, is left running.
            prc.CloseMainWindow()
            ' The wait is up to five seconds per process, so three matching processes can block
            ' for up to fifteen seconds.
            prc.WaitForExit(5000)
        Next
    End Sub

    ''' <summary>
    ''' 同じoffice製品が起動されているか調べます。
    ''' </summary>
    Public Shared Function IsAlreadyRunOfficeApplication() As Boolean
        For Each process In OfficeApplicationProcessNames
            ' Stops at the first name that has a running process.
            If IsAlreadyRunOfficeApplication(process) Then Return True
        Next
        Return False
    End Function

    Public Shared Function IsAlreadyRunOfficeApplication(processName As String) As Boolean
        ' GetProcessesByName expects the name without a path or ".exe".
        Dim prclist() As Process = Process.GetProcessesByName(processName)
        ' True when at least one process with this name exists.
        Return 0 < prclist.Length
    End Function

#End Region

End Class
