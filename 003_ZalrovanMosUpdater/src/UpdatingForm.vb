''' <summary>
''' Shows one row per <see cref="TestProgram.TestPrograms"/> entry, in its order: the title bitmap on the
''' program's colour, its display name, and whether it is installed. The name stays greyed and the loading
''' image shows while its uninstall key is looked for; Valid shows when the key is found, nothing when not.
''' </summary>
Public Class UpdatingForm

#Region " フォーム構成処理 "

    Private Sub UpdatingForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each program In TestProgram.TestPrograms
            AddRow(program)
        Next
    End Sub

    ''' <summary>
    ''' Adds the row of program, then looks for its uninstall key on a worker thread.
    ''' </summary>
    Private Sub AddRow(program As TestProgram)
        Dim row As Integer = ProgramTableLayoutPanel.RowCount
        Dim titlePictureBox As New PictureBox With {.Image = program.Title, .BackColor = program.Color, .SizeMode = PictureBoxSizeMode.CenterImage, .Dock = DockStyle.Fill, .Margin = New Padding(0, 2, 0, 2)}
        Dim nameLabel As New Label With {.Text = program.DisplayName, .Enabled = False, .TextAlign = ContentAlignment.MiddleLeft, .Dock = DockStyle.Fill}
        Dim statusPictureBox As New PictureBox With {.Image = My.Resources.loading, .SizeMode = PictureBoxSizeMode.CenterImage, .Dock = DockStyle.Fill}

        ProgramTableLayoutPanel.RowCount = row + 1
        ProgramTableLayoutPanel.RowStyles.Add(New RowStyle(SizeType.Absolute, 48.0!))
        ProgramTableLayoutPanel.Controls.Add(titlePictureBox, 0, row)
        ProgramTableLayoutPanel.Controls.Add(nameLabel, 1, row)
        ProgramTableLayoutPanel.Controls.Add(statusPictureBox, 2, row)

        System.Threading.Tasks.Task.Run(
            Sub()
                Dim installed As Boolean = IsInstalled(program)
                Me.BeginInvoke(Sub() ShowInstalled(nameLabel, statusPictureBox, installed))
            End Sub)
    End Sub

    ''' <summary>
    ''' Ends the look-up of a row: an installed program gets its name in full and the Valid image.
    ''' </summary>
    Private Sub ShowInstalled(nameLabel As Label, statusPictureBox As PictureBox, installed As Boolean)
        nameLabel.Enabled = installed
        statusPictureBox.Image = If(installed, My.Resources.Valid, Nothing)
    End Sub

    ''' <summary>
    ''' Whether the uninstall key of program exists in HKEY_LOCAL_MACHINE: the Wow6432Node key on a 64-bit
    ''' system, else the plain one.
    ''' </summary>
    Private Shared Function IsInstalled(program As TestProgram) As Boolean
        Dim keyName As String = If(Environment.Is64BitOperatingSystem, program.RegistryKeyX64, program.RegistryKeyX86)
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keyName)
            Return key IsNot Nothing
        End Using
    End Function
#End Region

End Class
