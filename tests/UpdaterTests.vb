' 003: the updater window shows each test program and whether its uninstall key is found.
Public Class UpdaterTests

    <Fact>
    Public Sub ShowsAsInstalledOnlyTheProgramWhoseUninstallKeyIsFound()
        Dim keyName As String = If(Environment.Is64BitOperatingSystem, "SOFTWARE\Wow6432Node", "SOFTWARE") & "\Microsoft\Windows\CurrentVersion\Uninstall\MS-PowerPoint2019"
        Microsoft.Win32.Registry.LocalMachine.CreateSubKey(keyName).Close()
        Try
            Using form As New Zalrovan.Mos.Updater.UpdatingForm
                form.Show()
                Dim table = CType(form.Controls.Find("ProgramTableLayoutPanel", True).Single(), TableLayoutPanel)
                ' A row is found when its name is enabled and Valid shows, not found when greyed with no image.
                Dim found = Function(row As Integer) table.GetControlFromPosition(1, row).Enabled AndAlso CType(table.GetControlFromPosition(2, row), PictureBox).Image IsNot Nothing
                Dim notFound = Function(row As Integer) Not table.GetControlFromPosition(1, row).Enabled AndAlso CType(table.GetControlFromPosition(2, row), PictureBox).Image Is Nothing
                Assert.True(WaitFor(Function()
                                        Application.DoEvents()
                                        Return Enumerable.Range(0, table.RowCount).All(Function(row) found(row) OrElse notFound(row))
                                    End Function), "the look-ups did not finish")
                Assert.Equal({False, False, True, False, False}, Enumerable.Range(0, table.RowCount).Select(found))
            End Using
            ' Lets Mono destroy the window, so no later test finds it by its title.
            Application.DoEvents()
        Finally
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(keyName)
        End Try
    End Sub
End Class
