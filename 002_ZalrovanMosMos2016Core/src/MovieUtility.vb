' Plays a task's model movie and locates its file. PlayMovie asks GetMovieFileInfo for the file.
' If there is none, it shows an information message and returns. Otherwise it starts the player
' from FileUtility with the quoted path and blocks until that process exits. GetMovieFileInfo
' builds a name from the test, project and task numbers. It looks in the common Videos folder
' first, then scans drives for a WinRoot\Users\Public\Videos tree.
Imports System.IO

Public Class MovieUtility

    ''' <summary>
    ''' 動画を再生します.
    ''' </summary>
    ''' <param name="task">再生する動画(タスク)</param>
    Public Shared Sub PlayMovie(task As MosDataSet.TaskRow)
        Dim movie = GetMovieFileInfo(task)

        ' GetMovieFileInfo returns Nothing when neither the common folder nor any drive has the
        ' movie.
        If movie Is Nothing OrElse Not movie.Exists Then
            MessageBox.Show(My.Resources.MessageMovieNone, AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        Dim file As FileInfo = FileUtility.MoviePlayerFileInfo

        Dim movieName As String = movie.FullName

        Dim psi As New System.Diagnostics.ProcessStartInfo()
        psi.FileName = file.FullName
        ' The path is wrapped in double quotes so that a path containing spaces reaches the player
        ' as one argument.
        psi.Arguments = """" & movie.FullName & """"

        'ファイルを開く
        Using p As System.Diagnostics.Process = System.Diagnostics.Process.Start(psi)
            'プレーヤーが終了するまで待機する
            p.WaitForExit()
        End Using

        Return
    End Sub

    ''' <summary>
    ''' タスクの模範動画を取得します.
    ''' </summary>
    ''' <param name="taskRow">タスク</param>
    ''' <returns>模範動画のFileInfo</returns>
    Public Shared Function GetMovieFileInfo(taskRow As MosDataSet.TaskRow) As FileInfo
        'ディレクトリ
        Dim commonVideos = Environment.GetFolderPath(Environment.SpecialFolder.CommonVideos)
        Dim movieDirectory = Path.Combine(commonVideos, My.Resources.MovieDirectoryName, AssemblyUtility.GetCourseName)
        ' Each number is padded to two digits and passed as arguments 0, 1 and 2 of the format.
        ' For example, test 1, project 3 and task 12 give "01", "03" and "12". PadLeft never
        ' shortens a value, so 123 stays "123".
        Dim fileName = String.Format(AssemblyUtility.GetMovieFileNameFormat, _
                                     taskRow.ProjectRow.TestRow.Number.ToString.PadLeft(2, "0"c), _
                                     taskRow.ProjectRow.Number.ToString.PadLeft(2, "0"c), _
                                     taskRow.Number.ToString.PadLeft(2, "0"c))

        Dim moviePath = Path.Combine(movieDirectory, fileName)
        Dim info As New FileInfo(moviePath)

        ' The file in the common Videos folder wins; the drive scan below runs only when it is
        ' absent.
        If info.Exists Then
            Return info
        End If

        ' Each ready drive is checked for WinRoot\Users\Public\Videos\MOS模擬テスト動画\<course>. A drive
        ' that is not ready, or that lacks any level of that path, is skipped.
        For Each drive In My.Computer.FileSystem.Drives
            If Not drive.IsReady Then
                Continue For
            End If
            Dim winrootDir As New DirectoryInfo(Path.Combine(drive.RootDirectory.FullName, "WinRoot"))
            If Not winrootDir.Exists Then
                Continue For
            End If
            Dim userDir As New DirectoryInfo(Path.Combine(winrootDir.FullName, "Users"))
            If Not userDir.Exists Then
                Continue For
            End If
            Dim publicDir = New DirectoryInfo(Path.Combine(userDir.FullName, "Public"))
            If Not publicDir.Exists Then
                Continue For
            End If
            Dim videoDir = New DirectoryInfo(Path.Combine(publicDir.FullName, "Videos"))
            If Not videoDir.Exists Then
                Continue For
            End If
            Dim 模擬テスト動画Dir = New DirectoryInfo(Path.Combine(videoDir.FullName, "MOS模擬テスト動画"))
            If Not 模擬テスト動画Dir.Exists Then
                Continue For
            End If

            Dim courseName = AssemblyUtility.GetCourseName
            Dim testDir = New DirectoryInfo(Path.Combine(模擬テスト動画Dir.FullName, courseName))
            If Not testDir.Exists Then
                Continue For
            End If

            Dim newMoviePath = Path.Combine(testDir.FullName, fileName)
            Dim movieInfo As New FileInfo(newMoviePath)
            ' The first drive that has the course folder decides the outcome. If the file is
            ' missing there, the loop ends and Nothing is returned without looking at later
            ' drives.
            If Not movieInfo.Exists Then
                Exit For
            End If

            Return movieInfo
        Next

        Return Nothing
    End Function

End Class
