Imports System.IO
Imports System.IO.Compression
Imports System.Management
Imports System.Net
Imports System.Net.Cache
Imports System.Reflection

''' <summary>
''' Runs the whole update on one thread: it closes the launching program, downloads the archives
''' named on the command line, unpacks them over that program's folder, waits for the user, then
''' relaunches the program.
''' </summary>
Public Class Main
    ''' <summary>
    ''' Shared so the download helpers can post progress; Run sets it before calling them, and they
    ''' would fail on Nothing if called earlier.
    ''' </summary>
    Private Shared _form As UpdatingForm

    <STAThread>
    Public Shared Sub Run()
        ' Flushing each entry keeps the log complete even if the process ends abruptly; clearing
        ' the local afterwards only drops this reference, not the settings on the shared writer.
        Dim logWriter As Logging.FileLogTraceListener = My.Application.Log.DefaultFileLogWriter
        logWriter.AutoFlush = True
        logWriter.TraceOutputOptions = TraceOptions.DateTime Or TraceOptions.Timestamp
        logWriter = Nothing

        ' Counts processes with this executable's name, including this one, so more than one means
        ' another updater is already running.
        If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
            MessageBox.Show(My.Resources.MessageDoubleBoot, My.Application.Info.Title, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        '親プロセスのプロセス ID を取得する
        Dim parentPid As UInteger = GetParentPID()

        '変数 parentPid の プロセスの実行ファイルのパス が，
        '実行ファイルのパスになる
        Dim parentPath As String = GetExecutablePath(parentPid)

        ' An empty path means WMI gave no executable path for the parent (CType turns a null
        ' property into Nothing), so the update stops before any file is touched.
        If String.IsNullOrEmpty(parentPath) Then
            LogUtility.WriteEntry(MethodBase.GetCurrentMethod, "通常と異なる起動方法による起動の為停止しました。", TraceEventType.Information)
            Exit Sub
        End If

        ' デバッグ実行時、 .vshost が入らないよう補正
        parentPath = parentPath.Replace("vshost.", String.Empty)

        '親プロセスの終了待ち
        Using parent = Process.GetProcessById(CInt(parentPid))
            ' Asks the parent to close, waits at most one second, and kills it if it is still
            ' running, so its files can be overwritten by the copy step below.
            parent.CloseMainWindow()
            Application.DoEvents()
            parent.WaitForExit(1000)
            Application.DoEvents()
            If parent.HasExited = False Then
                parent.Kill()
            End If
        End Using

        ' GCの実行
        GC.Collect()
        Application.DoEvents()

        ' The form is shown modelessly and kept alive by the polling loop below; the Using block
        ' disposes it only after the restart has been launched.
        Using form As New UpdatingForm
            _form = form
            ' Branding follows the parent's executable name, so it has to be computed after the
            ' vshost correction above.
            form.ApplyAssembly(ToApplicationType(parentPath))
            form.Show()
            Application.DoEvents()
            System.Threading.Thread.Sleep(1000)

            ' 解凍先ディレクトリ作成
            Dim executeDirectoryName As String = Path.GetDirectoryName(parentPath)
            Dim workPath As DirectoryInfo = FileUtility.WorkPath
            ' All archives unpack below Work\UpdateTemp; the folder is reused if an earlier run
            ' left it behind.
            Dim tempPath As New DirectoryInfo(Path.Combine(workPath.FullName, "UpdateTemp"))
            If Not tempPath.Exists Then
                tempPath.Create()
                tempPath.Refresh()
                Application.DoEvents()
            End If

            ' ファイルのダウンロード
            Dim updateFiles As List(Of FileInfo) = DownloadUpdateFiles()
            ' Argument 0 is the option forwarded to the restarted program; DownloadUpdateFiles
            ' treats every later argument as a download address.
            Dim commandLineOptions As String = My.Application.CommandLineArgs.Item(0)
            ' Stays empty unless every archive is applied, when it becomes "/uv " plus argument 0
            ' (X gives "/uv X"); an empty value restarts the program with no arguments.
            Dim updateOptions As String = String.Empty
            ' Nothing means a download failed, and then no archive is applied at all; with no
            ' download arguments the list is empty, the loop is skipped and the run still counts
            ' as a success.
            If updateFiles IsNot Nothing Then
                Try
                    For Each updateFile In updateFiles
                        _form.WriteEntry($"{Path.GetFileNameWithoutExtension(updateFile.Name)} を適用しています。")
                        LogUtility.WriteEntry(MethodBase.GetCurrentMethod, $"{Path.GetFileNameWithoutExtension(updateFile.Name)} を適用しています。", TraceEventType.Information)
                        Application.DoEvents()

                        If Not updateFile.Exists Then
                            Continue For
                        End If

                        ' Each archive gets its own folder named after the archive file, extension
                        ' included, e.g. UpdateTemp\patch.zip; any leftover folder is removed
                        ' first because extracting onto existing files throws.
                        Dim tempChildPath As New DirectoryInfo(Path.Combine(tempPath.FullName, updateFile.Name))
                        If tempChildPath.Exists Then
                            tempChildPath.Delete(True)
                            tempChildPath.Refresh()
                            LogUtility.WriteEntry(MethodBase.GetCurrentMethod, $"一時解凍用ディレクトリ {tempChildPath.FullName} を削除しました。", TraceEventType.Information)
                            Application.DoEvents()
                        End If

                        tempChildPath.Create()
                        Application.DoEvents()

                        Using z As ZipArchive = ZipFile.OpenRead(updateFile.FullName)
                            LogUtility.WriteEntry(MethodBase.GetCurrentMethod, $"圧縮ファイル {updateFile.FullName} を解凍しています。", TraceEventType.Information)
                            ZipFile.ExtractToDirectory(updateFile.FullName, tempChildPath.FullName)
                        End Using

                        ' Top-level folders are merged recursively into the program folder and
                        ' top-level files are copied beside it, both overwriting, so an archive
                        ' entry lib\a.dll lands in the program folder's lib\a.dll.
                        Dim updatedDirectories As DirectoryInfo() = tempChildPath.GetDirectories
                        For Each updateChildDirectory In updatedDirectories
                            LogUtility.WriteEntry(MethodBase.GetCurrentMethod, $"ディレクトリ {updateChildDirectory.Name} をコピーしています。", TraceEventType.Information)
                            My.Computer.FileSystem.CopyDirectory(updateChildDirectory.FullName, Path.Combine(executeDirectoryName, updateChildDirectory.Name), True)
                        Next

                        Dim updatedFiles As FileInfo() = tempChildPath.GetFiles
                        For Each updateChildFile In updatedFiles
                            LogUtility.WriteEntry(MethodBase.GetCurrentMethod, $"ファイル {updateChildFile.Name} をコピーしています。", TraceEventType.Information)
                            My.Computer.FileSystem.CopyFile(updateChildFile.FullName, Path.Combine(executeDirectoryName, updateChildFile.Name), True)
                        Next
                    Next

                    ' The temporary tree is removed only after every archive is applied; after an
                    ' exception it stays, and the next run clears each per-archive folder before
                    ' extracting again.
                    If tempPath.Exists Then
                        tempPath.Delete(True)
                        tempPath.Refresh()
                    End If

                    LogUtility.WriteEntry(MethodBase.GetCurrentMethod, $"一時解凍用ディレクトリ {tempPath.FullName} を削除しました。", TraceEventType.Information)

                    _form.WriteEntry("更新プログラムの適用を完了しました。")
                    Application.DoEvents()

                    ' 成功の場合
                    updateOptions = "/uv " & commandLineOptions

                Catch ex As Exception
                    ' 失敗の場合
                    _form.WriteEntry("更新プログラムの適用に失敗しました。" & vbCrLf &
                        "次回の模擬テストプログラム起動時に再度お試しください。")
                    Application.DoEvents()
                    ' Any extraction or copy error stops the remaining archives; files copied
                    ' before it stay in place, and the error text goes to the log.
                    LogUtility.WriteException(ex, TraceEventType.Error, "更新処理中例外")
                End Try
            Else
                ' 失敗の場合
                _form.WriteEntry("更新プログラムの適用に失敗しました。" & vbCrLf &
                        "次回の模擬テストプログラム起動時に再度お試しください。")
                Application.DoEvents()
            End If

            _form.WriteEntry(vbCrLf & "[OK]ボタンをクリックすると、模擬テストプログラムを再起動します。")
            Application.DoEvents()

            ' Nothing else pumps window messages here, so this poll does it every 200 ms to keep
            ' the form responsive; clicking OK closes the form and ends the wait.
            While form.Visible
                System.Threading.Thread.Sleep(200)
                Application.DoEvents()
            End While

            LogUtility.WriteEntry(MethodBase.GetCurrentMethod, "更新処理を完了し、再起動を実施します。 " & parentPath, TraceEventType.Information)
            ' Relaunches the original executable with the chosen options without waiting for it;
            ' the form is then disposed and Run returns.
            Dim hProcess As Process = Process.Start(parentPath, updateOptions)
        End Using
    End Sub

    Private Shared Function GetExecutablePath(pid As UInteger) As String
        ' Reads the path through WMI; a null property comes back as Nothing.
        Return CType(GetProcessPropertyValue(CInt(pid), "ExecutablePath"), String)
    End Function

    Private Shared Function GetParentPID() As UInteger
        ' WMI reports the parent id as an unsigned value, hence CUInt here and CInt when Run opens
        ' the process.
        Return CUInt(GetProcessPropertyValue(Process.GetCurrentProcess.Id, "ParentProcessId"))
    End Function

    ''' <summary>
    ''' Builds a query such as SELECT ExecutablePath FROM Win32_Process WHERE ProcessId = 1234 and
    ''' returns that property of the first match; no match throws ApplicationException, which Run
    ''' does not catch.
    ''' </summary>
    Private Shared Function GetProcessPropertyValue(PID As Integer, propertyName As String) As Object
        Dim query As String =
            String.Format("SELECT {0} FROM Win32_Process WHERE ProcessId = {1}",
                propertyName,
                PID
            )
        Using mos As ManagementObjectSearcher =
                New ManagementObjectSearcher("root\CIMV2", query)
            Using findPidProcessEnumerator As ManagementObjectCollection.ManagementObjectEnumerator = mos.Get().GetEnumerator()
                If Not findPidProcessEnumerator.MoveNext Then
                    Throw New ApplicationException(String.Format("Couldn't Get {0}.", propertyName))
                End If

                Dim findPidProcess As Object = findPidProcessEnumerator.Current

                ' Current is typed Object, so this call is late-bound to the default indexer,
                ' which reads the named property.
                Return findPidProcess(propertyName)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Downloads in argument order (for arguments opt, a, b it fetches a, then b) and stops at the
    ''' first failure, returning Nothing rather than a partial list; files already fetched stay on
    ''' disk.
    ''' </summary>
    Private Shared Function DownloadUpdateFiles() As List(Of FileInfo)
        Dim result As New List(Of FileInfo)
        For Each downloadPath In My.Application.CommandLineArgs.Skip(1)
            ' ダウンロード対象
            _form.WriteEntry(String.Format("{0} をダウンロードしています。", Path.GetFileNameWithoutExtension(downloadPath)))
            Application.DoEvents()

            Dim downloadedFile As FileInfo = DownloadUpdateFile(downloadPath)
            If downloadedFile Is Nothing Then
                Return Nothing
            End If
            result.Add(downloadedFile)
        Next

        Return result
    End Function

    ''' <summary>
    ''' Saves to the per-user data folder under the address's last segment, overwriting any file of
    ''' that name; any error is logged, reported on the form and turned into Nothing.
    ''' </summary>
    Private Shared Function DownloadUpdateFile(fileName As String) As FileInfo
        Dim datapath As String = Application.LocalUserAppDataPath
        Dim localPath = Path.Combine(datapath, Path.GetFileName(fileName))

        Using wc As New WebClient
            ' TLS 1.2
            ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or
                SecurityProtocolType.Tls12
            ' キャッシュしない
            wc.CachePolicy = New RequestCachePolicy(RequestCacheLevel.NoCacheNoStore)
            ' 文字 Encoding : UTF-8
            wc.Encoding = System.Text.Encoding.UTF8

            Try
                ' ダウンロード実施
                wc.DownloadFile(fileName, localPath)
                Return New FileInfo(localPath)
            Catch ex As Exception
                LogUtility.WriteException(ex, TraceEventType.Critical, "UpdateManager.DownloadUpdateFile")
            End Try
        End Using
        ' Reached only when DownloadFile threw, since the Try returns on success.
        _form.WriteEntry(String.Format("{0} のダウンロードに失敗しました。", Path.GetFileNameWithoutExtension(fileName)))
        Application.DoEvents()
        LogUtility.WriteEntry(MethodBase.GetCurrentMethod, "予定しているファイルのダウンロードに失敗しました。", TraceEventType.Warning)
        Return Nothing
    End Function

    Private Shared Function ToApplicationType(ByVal executablePath As String) As ApplicationType
        ' アプリケーション名
        Dim appName As String = Path.GetFileNameWithoutExtension(executablePath).ToUpper
        Select Case appName
            Case "MOSEXCEL2013", "MOSEXCEL2016"
                Return ApplicationType.Excel
            Case "MOSWORD2013", "MOSWORD2016"
                Return ApplicationType.Word
            Case "MOSPOWERPOINT2013", "ZALROVAN.MOS.POWERPOINT2016"
                Return ApplicationType.PowerPoint
            Case "MOSACCESS2013", "MOSACCESS2016"
                Return ApplicationType.Access
            Case "MOSEXCEL2013EX", "MOSEXCEL2016EX"
                Return ApplicationType.ExcelEx
            Case "MOSWORD2013EX", "MOSWORD2016EX"
                Return ApplicationType.WordEx
            Case Else
                Return ApplicationType.Excel
        End Select
    End Function

    Private Shared Sub Application_ThreadException(sender As Object, e As System.Threading.ThreadExceptionEventArgs)
        ' Logs an unhandled thread exception at Critical level together with its full text.
        LogUtility.WriteException(e.Exception, TraceEventType.Critical, "UpdateManager.Application_ThreadException")
    End Sub
End Class
