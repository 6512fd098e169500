' Practice mode as the learner works it: the practice panel's task list, the answer page, and the user's
' registry as the program sees it (Mono keeps HKCU in files, with a cache per AppDomain, so it is read here).
Partial Public Class ProgramAgent

    ' Starts the practice of a chapter of a test from the menu, waits until its first task is given and
    ' gives that task's file.
    Public Function PracticeChapter(testNumber As Integer, chapter As Integer) As String
        ChooseTestMode(testNumber, practice:=True)
        ClickChapter(chapter)
        Assert.True(WaitForTask(), OpenFormNames())
        Return WorkFile()
    End Function

    ' Clicks [採点] on the command bar, waits for the marking result and gives its verdict.
    Public Function Mark() As String
        Click("CommandForm", "FinishLinkLabel", post:=True)
        Assert.True(WaitForForm("MarkResultForm"), OpenFormNames())
        Return MarkVerdict()
    End Function

    ' Ticks the box of a task of the chosen test in the practice panel's task list, as a click on it would.
    Public Sub TickTask(project As Integer, task As Integer)
        OnUi(Function()
                 Dim panel = FindControl(Of PracticePanel)("MenuForm", "MainPracticePanel")
                 Dim row = FindTask(panel.DataSource, panel.TestId, project, task)
                 Dim page = DirectCast(panel.Controls.Find("MainWebBrowser", True)(0), WebBrowser).Document
                 page.GetElementById($"project{row("ProjectId")}_task{row("Id")}").SetAttribute("checked", "True")
                 Return True
             End Function)
    End Sub

    ' A task's row in the bank (read as plain rows: the typed tables' base type is not referenced here).
    Private Shared Function FindTask(bank As DataSet, testId As Integer, project As Integer, task As Integer) As DataRow
        Dim projectId = bank.Tables("Project").Rows.Cast(Of DataRow)().First(Function(r) CInt(r("TestId")) = testId AndAlso CInt(r("Number")) = project)("Id")
        Return bank.Tables("Task").Rows.Cast(Of DataRow)().First(Function(r) r("ProjectId").Equals(projectId) AndAlso CInt(r("Number")) = task)
    End Function

    ' Marks a deck as [採点] marks a practice task: the task's verifier (VerifierFactory) through
    ' AbstractVerifier.IsSuccess, against the model answer in the program's Files folder.
    Public Function Verify(test As Integer, project As Integer, task As Integer, workFile As String) As Boolean
        Return OnUi(Function()
                        Dim bank As DataSet = TestManager.Instance.DataSource
                        Dim testId = CInt(bank.Tables("Test").Rows.Cast(Of DataRow)().First(Function(r) CInt(r("Number")) = test)("Id"))
                        Dim row = DirectCast(FindTask(bank, testId, project, task), MosDataSet.TaskRow)
                        Return VerifierFactory.GetVerifier(row).IsSuccess(row, New IO.FileInfo(workFile), New List(Of IO.FileInfo), TestMode.Practice)
                    End Function)
    End Function

    ' The text of the page a form's browser shows (e.g. AnswerForm's StandardAnswerWebBrowser).
    Public Function PageText(formType As String, browserName As String) As String
        Return OnUi(Function() FindControl(Of WebBrowser)(formType, browserName).Document.Body.InnerText)
    End Function

    ' Whether a form's window is on the screen as X shows it (mapped and viewable), not only Visible to WinForms.
    Public Function IsOnScreen(formType As String) As Boolean
        Dim window As String = OnUi(Function() FindForm(formType)?.Handle.ToString())
        Return window IsNot Nothing AndAlso VisibleWindows().Contains(window)
    End Function

    ' Closes a form as its close box would.
    Public Sub CloseForm(formType As String)
        OnUi(Function()
                 FindForm(formType).Close()
                 Return True
             End Function)
    End Sub

    ' The values of a key under HKEY_CURRENT_USER as "name=value" lines ("" when there is no key).
    Public Function UserRegistryValues(keyPath As String) As String
        Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyPath)
            If key Is Nothing Then Return ""
            Return String.Join(vbLf, key.GetValueNames().Select(Function(n) $"{n}={key.GetValue(n)}"))
        End Using
    End Function

    ' Sets a value under HKEY_CURRENT_USER, or, with value Nothing, removes the key.
    Public Sub SetUserRegistryValue(keyPath As String, name As String, value As String)
        If value Is Nothing Then
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(keyPath, False)
            Return
        End If
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(keyPath)
            key.SetValue(name, value)
        End Using
    End Sub
End Class
