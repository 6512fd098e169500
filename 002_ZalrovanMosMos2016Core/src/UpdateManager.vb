''' <summary>
''' Reads the update information published on the support site and hands the offered updates to
''' the update manager program (UpdateManager.exe beside the executable), which closes this
''' program, applies the update files and starts it again with "/uv &lt;version&gt;".
''' </summary>
''' <remarks>
''' The update information file is a MosDataSet XML whose UpdateInfo rows describe the released
''' versions. Only the versions newer than the installed one are kept, so UpdateInfo holds exactly
''' what UpdatePanel offers.
''' </remarks>
Public Class UpdateManager

#Region "Field"

    ''' <summary>
    ''' 更新プログラム適用アプリケーションのファイル名
    ''' </summary>
    Private Const UpdateManagerFileName As String = "UpdateManager.exe"

    ''' <summary>
    ''' Created when the type loads, and the private constructor keeps this the only instance.
    ''' </summary>
    Private Shared _instance As New UpdateManager

    ''' <summary>
    ''' The reload runs on a background thread while the UI thread reads; the data set and the
    ''' address it came from are always replaced together under this lock.
    ''' </summary>
    Private ReadOnly _syncRoot As New Object

    Private _updateInfo As MosDataSet

    ''' <summary>
    ''' 更新情報ファイルの取得元。更新ファイル名はこのアドレスからの相対位置として解決されます。
    ''' </summary>
    Private _updateInfoFileUri As Uri

#End Region

#Region "Constructor"

    Public Shared ReadOnly Property Instance As UpdateManager
        Get
            Return _instance
        End Get
    End Property

    Private Sub New()
    End Sub

#End Region

#Region "Property"

    ''' <summary>
    ''' 提供されている更新プログラムの情報を取得します。
    ''' </summary>
    ''' <value>Nothing while the information is unknown (not read yet, offline, or no address
    ''' answered); otherwise a data set whose UpdateInfo table holds the versions newer than the
    ''' installed one, possibly none.</value>
    Public ReadOnly Property UpdateInfo As MosDataSet
        Get
            SyncLock Me._syncRoot
                Return Me._updateInfo
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' プログラムファイルの最終更新日を取得します。
    ''' </summary>
    ''' <value>The ProgramFile date of the question bank's LastUpdate row as "yyyy/MM/dd"; empty
    ''' when the bank is not loaded yet or has no such row.</value>
    Public ReadOnly Property LastUpdateProgramFile As String
        Get
            Dim dataSource As MosDataSet = TestManager.Instance.DataSource
            If dataSource Is Nothing OrElse dataSource.LastUpdate.Count = 0 Then
                Return String.Empty
            End If
            Return dataSource.LastUpdate.Max(Function(r) r.ProgramFile).ToString("yyyy/MM/dd")
        End Get
    End Property

#End Region

#Region "Event"

    ''' <summary>
    ''' 更新情報が読み込み直されたときに発生します。
    ''' </summary>
    ''' <remarks>Raised on the thread that ran ReloadUpdateInfoBySupportSite.</remarks>
    Public Event UpdateInfoChanged(sender As Object, e As EventArgs)

#End Region

#Region "Method"

    ''' <summary>
    ''' サポートサイトから更新情報を読み込み直します。
    ''' </summary>
    ''' <remarks>
    ''' Runs on the menu's background thread, so nothing may escape from it: every failure is logged
    ''' and leaves UpdateInfo as Nothing. The addresses of UpdateInfoFileUrls (comma separated) are
    ''' tried in order and the first one that answers is used. UpdateInfoChanged is raised in every
    ''' case.
    ''' </remarks>
    Public Sub ReloadUpdateInfoBySupportSite()
        Dim updates As MosDataSet = Nothing
        Dim source As Uri = Nothing
        Try
            Dim flags As Integer = 0
            If WinINetAPIUtility.InternetGetConnectedState(flags, 0) Then
                For Each url As String In AssemblyUtility.GetResourceText(ResourceNames.UpdateInfoFileUrls).Split(","c)
                    If String.IsNullOrWhiteSpace(url) Then Continue For
                    Try
                        Dim uri As New Uri(url.Trim())
                        updates = Me.DownloadUpdateInfo(uri)
                        source = uri
                        Exit For
                    Catch ex As Exception
                        ' The next address is tried.
                        LogUtility.WriteException(ex, TraceEventType.Warning, "UpdateManager.ReloadUpdateInfoBySupportSite " & url)
                    End Try
                Next
            End If
        Catch ex As Exception
            updates = Nothing
            source = Nothing
            LogUtility.WriteException(ex, TraceEventType.Warning, "UpdateManager.ReloadUpdateInfoBySupportSite")
        End Try

        SyncLock Me._syncRoot
            Me._updateInfo = updates
            Me._updateInfoFileUri = source
        End SyncLock

        Try
            RaiseEvent UpdateInfoChanged(Me, EventArgs.Empty)
        Catch ex As Exception
            LogUtility.WriteException(ex, TraceEventType.Warning, "UpdateManager.UpdateInfoChanged")
        End Try
    End Sub

    ''' <summary>
    ''' 更新情報ファイルをダウンロードし、インストール済みより新しいバージョンだけを残して返します。
    ''' </summary>
    Private Function DownloadUpdateInfo(uri As Uri) As MosDataSet
        Dim text As String
        Using client As New System.Net.WebClient
            System.Net.ServicePointManager.SecurityProtocol = System.Net.ServicePointManager.SecurityProtocol Or System.Net.SecurityProtocolType.Tls12
            ' キャッシュしない
            client.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
            client.Encoding = System.Text.Encoding.UTF8
            text = client.DownloadString(uri)
        End Using

        Dim updates As New MosDataSet
        Using reader As New System.IO.StringReader(text)
            updates.ReadXml(reader)
        End Using

        ' A row whose version cannot be read is not offered either.
        Dim installedVersion As Version = GetInstalledVersion()
        For Each row As MosDataSet.UpdateInfoRow In updates.UpdateInfo.ToList()
            Dim rowVersion As Version = Nothing
            If Not System.Version.TryParse(row.Version, rowVersion) OrElse rowVersion <= installedVersion Then
                row.Delete()
            End If
        Next
        updates.AcceptChanges()

        Return updates
    End Function

    ''' <summary>
    ''' インストール済みのバージョンを取得します。
    ''' </summary>
    ''' <remarks>The newer of the version stored after the last update (SettingUtility.LastUpdateVersion)
    ''' and the "Version" file beside the executable.</remarks>
    Private Shared Function GetInstalledVersion() As Version
        Dim fileVersion As Version = System.Version.Parse(FileUtility.GetCurrentVersion().Trim())
        Dim lastUpdateVersion As Version = Nothing
        If System.Version.TryParse(If(SettingUtility.Instance.LastUpdateVersion, String.Empty).Trim(), lastUpdateVersion) AndAlso fileVersion < lastUpdateVersion Then
            Return lastUpdateVersion
        End If
        Return fileVersion
    End Function

    ''' <summary>
    ''' 更新プログラムを適用します。
    ''' </summary>
    ''' <remarks>
    ''' Starts UpdateManager.exe with "&lt;newest version&gt; &lt;zip url&gt;…", the update files in
    ''' ascending version order. This program keeps running: UpdateManager.exe closes it as its
    ''' parent and restarts it once the files are applied. Does nothing while no update is offered.
    ''' </remarks>
    Public Sub Update()
        Dim updates As MosDataSet
        Dim source As Uri
        SyncLock Me._syncRoot
            updates = Me._updateInfo
            source = Me._updateInfoFileUri
        End SyncLock
        If updates Is Nothing OrElse updates.UpdateInfo.Count = 0 Then
            Return
        End If

        Dim rows = updates.UpdateInfo.OrderBy(Function(r) System.Version.Parse(r.Version)).ToList()
        Dim arguments As New List(Of String)
        arguments.Add(rows.Last().Version)
        ' A file name is taken relative to the address the update information came from; an
        ' absolute address stays as it is.
        arguments.AddRange(rows.Select(Function(r) New Uri(source, r.FileName).AbsoluteUri))

        Dim fileName As String = FileUtility.GetFileInfo(UpdateManagerFileName).FullName
        Try
            FileUtility.RunElevated(fileName, String.Join(" ", arguments.Select(Function(a) """" & a & """")), Nothing, False)
        Catch ex As Exception
            LogUtility.WriteException(ex, TraceEventType.Error, "UpdateManager.Update " & fileName)
            MessageBox.Show("更新プログラムを開始できませんでした。", AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

#End Region

End Class
