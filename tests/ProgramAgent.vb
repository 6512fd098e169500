' Lives in the program's AppDomain (see ProgramHost) and works its forms on the UI thread.
Partial Public Class ProgramAgent
    Inherits MarshalByRefObject

    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

    ' The user's language in the program's domain (cultures are kept per AppDomain).
    Public Sub SetUICulture(name As String)
        Globalization.CultureInfo.DefaultThreadCurrentUICulture = New Globalization.CultureInfo(name)
    End Sub

    Private Shared Function FindForm(typeName As String) As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = typeName AndAlso f.Visible)
    End Function

    ' Whether a form of the type is shown now.
    Public Function IsFormShown(typeName As String) As Boolean
        Return OnUi(Function() FindForm(typeName) IsNot Nothing)
    End Function

    Public Function WaitForForm(typeName As String, Optional seconds As Integer = 60) As Boolean
        Return WaitFor(Function() IsFormShown(typeName), seconds)
    End Function

    ' The program's UI thread, taken from its first form. Forms are no good to invoke on: the menu's handle is
    ' made anew when a test starts (its border and taskbar change), which loses what was posted to it.
    Private Shared _ui As Threading.SynchronizationContext

    ' Runs a function on the program's UI thread (Nothing while no form is open).
    Private Shared Function OnUi(Of T)(work As Func(Of T)) As T
        Dim forms As List(Of Form)
        Try
            forms = Application.OpenForms.Cast(Of Form)().ToList()
        Catch ex As InvalidOperationException
            Return Nothing
        End Try
        If forms.Count = 0 OrElse Not forms(0).IsHandleCreated Then Return Nothing
        If _ui Is Nothing Then
            _ui = CType(forms(0).Invoke(Function() Threading.SynchronizationContext.Current), Threading.SynchronizationContext)
            ' Before Application.Run the UI thread has no context yet.
            If _ui Is Nothing Then Return Nothing
        End If
        Dim result As T
        _ui.Send(Sub(state) result = work(), Nothing)
        Return result
    End Function

    Private Shared Function FindControl(Of T As Control)(formType As String, name As String) As T
        Return FindForm(formType).Controls.Find(name, True).OfType(Of T)().First()
    End Function

    ' A click lands on the innermost control at the middle of the one clicked.
    Private Shared Sub ClickNow(control As Control)
        Dim child As Control = control.GetChildAtPoint(New Point(control.Width \ 2, control.Height \ 2))
        While child IsNot Nothing
            control = child
            child = control.GetChildAtPoint(New Point(control.Width \ 2, control.Height \ 2))
        End While
        If TypeOf control Is LinkLabel Then
            Dim link = DirectCast(control, LinkLabel)
            GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
        Else
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {EventArgs.Empty})
        End If
    End Sub

    ' Clicks a control of a form as a user would; Post does not wait for what the click opens.
    Public Sub Click(formType As String, controlName As String, Optional post As Boolean = False)
        If post Then
            OnUi(Function()
                     _ui.Post(Sub(state) ClickNow(FindControl(Of Control)(formType, controlName)), Nothing)
                     Return True
                 End Function)
        Else
            OnUi(Function()
                     ClickNow(FindControl(Of Control)(formType, controlName))
                     Return True
                 End Function)
        End If
    End Sub

    Public Function Text(formType As String, controlName As String) As String
        Return OnUi(Function() FindControl(Of Control)(formType, controlName).Text)
    End Function

    ' The names of the test tiles the menu shows.
    Public Function MenuTestNames() As String()
        Return OnUi(Function() FindControl(Of TestPanel)("MenuForm", "MainTestPanel").Controls.Find("TestListFlowLayoutPanel", False)(0).Controls.OfType(Of PreviewButton)().Select(Function(b) b.Controls.Find("PreviewLabel", True)(0).Text).ToArray())
    End Function

    ' Chooses practice or the real exam from a test's tile menu on the menu.
    Public Sub ChooseTestMode(testNumber As Integer, practice As Boolean)
        OnUi(Function()
                 Dim tile = FindControl(Of PreviewButton)("MenuForm", $"Test{testNumber}PreviewButton")
                 ClickNow(DirectCast(tile.ContextMenuStrip.Items(If(practice, 1, 2)), ToolStripControlHost).Control)
                 Return True
             End Function)
    End Sub

    ' Starts the practice of a chapter from the practice panel (does not wait for it).
    Private Sub ClickChapter(number As Integer)
        Click("MenuForm", $"Section{number}Button", post:=True)
    End Sub

    ' The file the learner works on: the current task's question copied to the documents folder.
    Public Function WorkFile() As String
        Return TestManager.Instance.CurrentTestContent?.CurrentFile?.FullName
    End Function

    ' Waits until the program has given a task, as a user waits to start on it: the command bar is shown,
    ' the task's file is in the documents folder and the preparation's progress form has closed, for a
    ' second on end.
    Public Function WaitForTask(Optional seconds As Integer = 60) As Boolean
        Dim readySince As Date = Date.MaxValue
        Return WaitFor(Function()
                           Dim ready As Boolean = OnUi(Function() FindForm("CommandForm") IsNot Nothing AndAlso FindForm("ProgressForm") Is Nothing AndAlso IO.File.Exists(WorkFile()))
                           If Not ready Then
                               readySince = Date.MaxValue
                           ElseIf readySince = Date.MaxValue Then
                               readySince = Date.Now
                           End If
                           Return ready AndAlso Date.Now - readySince >= TimeSpan.FromSeconds(1)
                       End Function, seconds)
    End Function

    ' The verdict MarkResultForm shows (正解 or 不正解).
    Private Shared Function MarkVerdict() As String
        Return OnUi(Function() FindForm("MarkResultForm").Controls.Find("MarkResultDetailFlowLayoutPanel", True)(0).Controls.OfType(Of MarkResultDetailControl)().Single().Controls.Find("TextLabel", True)(0).Text)
    End Function

    ' The text of the message box the program shows (Mono's MessageBox is a form holding its text).
    Private Shared Function MessageBoxText() As String
        Return OnUi(Function()
                        Dim box = FindForm("MessageBoxForm")
                        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
                    End Function)
    End Function

    ' The open forms (type and visibility), for a failing test's message.
    Public Function OpenFormNames() As String
        Return String.Join(", ", Application.OpenForms.Cast(Of Form)().ToList().Select(Function(f) f.GetType().Name & If(f.Visible, "", " (hidden)")))
    End Function

    ' Waits for the message box the program shows and answers it, as a click on that button would; gives
    ' the text it showed.
    Public Function AnswerMessageBox(answer As DialogResult) As String
        Assert.True(WaitForForm("MessageBoxForm"), OpenFormNames())
        Dim text As String = MessageBoxText()
        OnUi(Function()
                 FindForm("MessageBoxForm").DialogResult = answer
                 Return True
             End Function)
        Return text
    End Function

    ' Closes the open forms, newest first, until none is left, without waiting on the UI thread (a close
    ' that comes before a dialog's own loop runs is repeated).
    Public Sub CloseAll()
        WaitFor(Function()
                    Dim open As Integer = Application.OpenForms.Count
                    If open > 0 AndAlso _ui IsNot Nothing Then
                        _ui.Post(Sub(state)
                                     For Each f In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
                                         f.Close()
                                     Next
                                 End Sub, Nothing)
                        Threading.Thread.Sleep(500)
                    End If
                    Return open = 0
                End Function, 30)
    End Sub
End Class
