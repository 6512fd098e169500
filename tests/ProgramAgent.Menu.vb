' The menu's own jobs as the user works them: the settings' folder dialog, the update and attention pages.
Partial Public Class ProgramAgent

    ' Picks a folder in the folder dialog the program has opened and clicks [OK], as a user does in Mono's dialog:
    ' opens My Computer and its first drive (the file system root), then each folder of the path down to it.
    Public Sub ChooseFolder(path As String)
        Assert.True(WaitForForm("DialogForm"), OpenFormNames())
        OnUi(Function()
                 Dim dialog = FindForm("DialogForm")
                 Dim tree = dialog.Controls.OfType(Of TreeView)().Single()
                 Dim computer = tree.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "My Computer")
                 computer.Expand()
                 Dim node As TreeNode = computer.Nodes(0)
                 For Each folder In path.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
                     node.Expand()
                     node = node.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = folder)
                 Next
                 tree.SelectedNode = node
                 ClickNow(dialog.Controls.OfType(Of Button)().Single(Function(b) b.Text = "OK"))
                 Return True
             End Function)
    End Sub

    ' The first cell of each row of the table a form's browser shows (Nothing before the page has loaded).
    Public Function PageFirstColumn(formType As String, browserName As String) As String()
        Return OnUi(Function()
                        Dim page = FindControl(Of WebBrowser)(formType, browserName).Document
                        If page Is Nothing Then Return Nothing
                        Return page.GetElementsByTagName("tr").Cast(Of HtmlElement)().
                            Select(Function(row) row.GetElementsByTagName("td").Cast(Of HtmlElement)().FirstOrDefault()?.InnerText).
                            Where(Function(cell) cell IsNot Nothing).ToArray()
                    End Function)
    End Function

    ' Whether a control of a form is shown.
    Public Function IsShown(formType As String, controlName As String) As Boolean
        Return OnUi(Function() FindControl(Of Control)(formType, controlName).Visible)
    End Function

    ' The title of the page a form's browser shows (Nothing before a page has loaded).
    Public Function PageTitle(formType As String, browserName As String) As String
        Return OnUi(Function() FindControl(Of WebBrowser)(formType, browserName).Document?.Title)
    End Function
End Class
