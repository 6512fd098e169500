Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Refuses a second copy: when another process of the same name runs, says so and does not open the form.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
                MessageBox.Show(My.Resources.MessageDoubleBoot, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                e.Cancel = True
            End If
        End Sub
    End Class
End Namespace
