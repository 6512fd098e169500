' Stand-in for the answer-movie player (mos_player2015.exe), the host program that MovieUtility.PlayMovie starts
' with the movie's full path (quoted) as its argument and then waits for. It opens a window naming that movie
' and closes when told: its [閉じる] button, Esc, closing the window, or the process being ended.
Public Module Player

    ''' <summary>
    ''' Shows the window for the movie named by the arguments until it is closed.
    ''' </summary>
    <STAThread>
    Public Sub Main(args As String())
        Dim movie As String = String.Join(" ", args)
        Application.EnableVisualStyles()
        Using form As New Form(), movieLabel As New Label(), closeButton As New Button()
            form.Text = "mos_player2015 - " & System.IO.Path.GetFileName(movie)
            form.ClientSize = New Size(560, 120)
            form.StartPosition = FormStartPosition.CenterScreen
            movieLabel.Text = movie
            movieLabel.SetBounds(12, 12, 536, 60)
            closeButton.Text = "閉じる"
            closeButton.SetBounds(468, 82, 80, 28)
            closeButton.DialogResult = DialogResult.Cancel
            form.CancelButton = closeButton
            form.Controls.AddRange(New Control() {movieLabel, closeButton})
            form.ShowDialog()
        End Using
    End Sub

End Module
