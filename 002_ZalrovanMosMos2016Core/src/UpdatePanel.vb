' Shows available updates from the UpdateManager singleton inside a panel with a status label,
' install button and embedded browser. At construction, and whenever the manager raises
' UpdateInfoChanged, ApplyUpdates sets the label and button from the row count of the UpdateInfo
' table. It then transforms the data set through the UpdateInfo XSLT resource into an HTML file
' that the browser opens. The check button clears the browser and asks the manager to reload from
' the support site, and the install button calls UpdateManager.Update. The panel keeps no update
' data of its own and re-reads UpdateManager.Instance.UpdateInfo each time.
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml

Public Class UpdatePanel

#Region "Field"

    ''' <summary>
    ''' Declared WithEvents so that _updateManager_UpdateInfoChanged receives the singleton's change
    ''' notifications.
    ''' </summary>
    Private WithEvents _updateManager As UpdateManager = UpdateManager.Instance

#End Region

#Region "Constructor"

    Public Sub New()
        InitializeComponent()
        InitializeControls()
    End Sub

#End Region

#Region "Initializer"

    Private Sub InitializeControls()
        Dim updates As MosDataSet = UpdateManager.Instance.UpdateInfo
        ApplyUpdates(updates)
        ' The null-conditional leaves Image as Nothing if no shield icon is returned.
        Me.InstallButton.Image = User32APIUtility.GetShieldIcon(True)?.ToBitmap
        Me.InstallButton.ImageAlign = ContentAlignment.MiddleLeft
        ' The left padding grows by 10 to leave room for the left-aligned icon. This runs once,
        ' from the constructor.
        Me.InstallButton.Padding = New Padding(Me.InstallButton.Padding.Left + 10,
                                               Me.InstallButton.Padding.Top,
                                               Me.InstallButton.Padding.Right,
                                               Me.InstallButton.Padding.Top)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub ApplyUpdates(ByVal updates As MosDataSet)
        Try
            ' With no data set this returns before Navigate, so the browser content is left
            ' unchanged.
            If updates Is Nothing Then
                Me.DescriptionLabel.Text = "更新プログラムはありません。"
                Me.InstallButton.Enabled = False
                Exit Sub
            End If

            ' A count of zero still falls through to Navigate, so the empty data set is rendered
            ' as well.
            Dim count As Integer = updates.UpdateInfo.Rows.Count
            If count = 0 Then
                Me.DescriptionLabel.Text = "更新プログラムはありません。"
                Me.InstallButton.Enabled = False
            Else
                Me.DescriptionLabel.Text =
                    String.Format("{0} 件の更新プログラムがあります。" & vbCrLf & "更新内容を確認し、［インストール］ボタンをクリックしてください。", count)
                Me.InstallButton.Enabled = True
            End If

            ' エラーログが要素名として使用されることを防止する
            updates.Namespace = String.Empty
            Me.Navigate(updates, My.Resources.UpdateInfo, FileUtility.GetUpdateInfoFileInfo())
        Catch ex As Exception
            Me.DescriptionLabel.Text = "更新プログラム情報を表示できませんでした。" & vbCrLf & ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Public overload that lets outside callers refresh the panel from the manager's current data.
    ''' </summary>
    Public Sub ApplyUpdates()
        Dim updates As MosDataSet = UpdateManager.Instance.UpdateInfo
        Me.ApplyUpdates(updates)
    End Sub

    Private Sub Navigate(ByVal dataSource As MosDataSet,
                         ByVal xslt As String,
                         ByVal output As FileInfo)
        ' The XSLT is parsed and applied to the data set to write the HTML file that the browser
        ' then opens.
        Using reader As XmlReader = XmlReader.Create(New StringReader(xslt))
            DataSetUtility.OutputHtmlFile(dataSource, reader, output)
        End Using
        ' Document is checked because it may not exist yet straight after Navigate.
        Me.UpdateInfoWebBrowser.Navigate(output.FullName)
        If Not Me.UpdateInfoWebBrowser.Document Is Nothing Then
            Me.UpdateInfoWebBrowser.Document.Window.ScrollTo(New Point(0, 0))
        End If
    End Sub

#End Region

#Region "Eventhandler"

    Private Sub UpdateCheckButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpdateCheckButton.Click
        Me.Cursor = Cursors.WaitCursor
        Me.UpdateCheckButton.Enabled = False
        ' DoEvents lets the disabled button and wait cursor repaint before UpdateCheck blocks the
        ' UI thread.
        Application.DoEvents()
        Me.UpdateCheck()
        Me.UpdateCheckButton.Enabled = True
        Application.DoEvents()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub InstallButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InstallButton.Click
        Me.Cursor = Cursors.WaitCursor
        UpdateManager.Instance.Update()
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Eventhandler(from UpdateManager)"

    Private Sub _updateManager_UpdateInfoChanged(sender As Object, e As EventArgs) Handles _updateManager.UpdateInfoChanged
        Dim updates As MosDataSet = UpdateManager.Instance.UpdateInfo
        Me.ApplyUpdates(updates)
    End Sub

#End Region

#Region "Method"
    Private Sub UpdateCheck()
        Me.DescriptionLabel.Text = "更新プログラム情報を確認中です。"
        Me.UpdateInfoWebBrowser.Navigate("about:blank")
        Me.UpdateInfoWebBrowser.DocumentText = String.Empty

        ' Running 0 To 5 gives six passes of 100 ms, about 600 ms of pumped messages, so the
        ' status text and blank page render before the reload.
        For count As Integer = 0 To 5
            Application.DoEvents()
            System.Threading.Thread.Sleep(100)
        Next
        Application.DoEvents()

        ' UpdateCheck itself never calls ApplyUpdates. The panel refreshes through the
        ' UpdateInfoChanged handler when the manager raises that event.
        UpdateManager.Instance.ReloadUpdateInfoBySupportSite()

    End Sub
#End Region
End Class
