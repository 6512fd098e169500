Imports System.Reflection
Imports Zalrovan.Mos.Mos2016.Core

' Lives in the program's AppDomain (see ProgramHost) and works its forms on the UI thread.
Public Class ProgramAgent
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

    Public Function WaitForForm(typeName As String, Optional seconds As Integer = 60) As Boolean
        Return WaitFor(Function() OnUi(Function() FindForm(typeName) IsNot Nothing), seconds)
    End Function

    ' Runs a function on the UI thread of the program's first open form (Nothing when none is open).
    Private Shared Function OnUi(Of T)(work As Func(Of T)) As T
        Dim owner As Form = Nothing
        Try
            owner = Application.OpenForms.Cast(Of Form)().FirstOrDefault()
        Catch ex As InvalidOperationException
        End Try
        If owner Is Nothing OrElse Not owner.IsHandleCreated Then Return Nothing
        Return CType(owner.Invoke(work), T)
    End Function

    Private Shared Function FindControl(Of T As Control)(formType As String, name As String) As T
        Return FindForm(formType).Controls.Find(name, True).OfType(Of T)().First()
    End Function

    ' Clicks a control of a form as a user would; Post does not wait for what the click opens.
    Public Sub Click(formType As String, controlName As String, Optional post As Boolean = False)
        Dim work As Action = Sub()
                                 Dim control = FindControl(Of Control)(formType, controlName)
                                 GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(control, {EventArgs.Empty})
                             End Sub
        Dim owner = FindForm(formType)
        If post Then owner.BeginInvoke(work) Else owner.Invoke(work)
    End Sub

    Public Function Text(formType As String, controlName As String) As String
        Return OnUi(Function() FindControl(Of Control)(formType, controlName).Text)
    End Function

    ' The names of the test tiles the menu shows.
    Public Function MenuTestNames() As String()
        Return OnUi(Function() FindControl(Of TestPanel)("MenuForm", "MainTestPanel").Controls.Find("TestListFlowLayoutPanel", False)(0).Controls.OfType(Of PreviewButton)().Select(Function(b) b.Controls.Find("PreviewLabel", True)(0).Text).ToArray())
    End Function

    ' The text of the message box the program shows (Mono's MessageBox is a form holding its text).
    Public Function MessageBoxText() As String
        Return OnUi(Function()
                        Dim box = FindForm("MessageBoxForm")
                        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
                    End Function)
    End Function

    ' Closes the open forms, newest first, until none is left (a close that comes before a dialog's own loop
    ' runs is repeated).
    ' The open forms (type and visibility), for a failing test's message.
    Public Function OpenFormNames() As String
        Return String.Join(", ", Application.OpenForms.Cast(Of Form)().ToList().Select(Function(f) f.GetType().Name & If(f.Visible, "", " (hidden)")))
    End Function

    Public Sub CloseAll()
        WaitFor(Function()
                    Dim closed As Boolean = Not OnUi(Function()
                                                         For Each f In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
                                                             f.Close()
                                                         Next
                                                         Return True
                                                     End Function)
                    If Not closed Then Threading.Thread.Sleep(500)
                    Return closed
                End Function, 30)
    End Sub
End Class
