''' <summary>
''' Settings dialog: the user's name printed on reports and the folder that keeps the results data.
''' </summary>
''' <remarks>
''' Values are written to SettingUtility only on OK, and only when they changed. Each write raises
''' SettingUtility.ValueChanged, where the program saves it and, for the folder, moves the results
''' file to the new place.
''' </remarks>
Public Class SettingsForm

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() の呼び出しの後で初期化を追加します。
        Initialize()

    End Sub

    ''' <summary>
    ''' 初期化
    ''' </summary>
    Private Sub Initialize()

        ' アイコン
        Me.Icon = AssemblyUtility.GetResourceMosIcon(Nothing)

        ' テキスト
        Me.Text = AssemblyUtility.GetFormText(Me)

        ' メニューの背景色
        MenuPanel.BackColor = AssemblyUtility.GetBaseColor(Nothing)
        Me.BackColor = AssemblyUtility.GetBaseColor(Nothing)

        ' タイトル
        Me.TitlePictureBox.Image = AssemblyUtility.GetResourceBitmap(ResourcePropertyName.Title)

        ' 現在の設定
        Me.UserNameTextBox.Text = SettingUtility.Instance.UserName
        Me.ResultDatSavePathTextBox.Text = SettingUtility.Instance.ResultDatSavePath

    End Sub

    ''' <summary>
    ''' 保存先フォルダを選択する
    ''' </summary>
    Private Sub BrowseButton_Click(sender As Object, e As EventArgs) Handles BrowseButton.Click
        ' The dialog opens on the folder now shown.
        Me.DataStoreFolderBrowserDialog.SelectedPath = Me.ResultDatSavePathTextBox.Text
        If Me.DataStoreFolderBrowserDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Me.ResultDatSavePathTextBox.Text = Me.DataStoreFolderBrowserDialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' A new folder must pass the same drive check as the results file itself; Cancel on that
    ''' message keeps the dialog open with nothing written.
    ''' </summary>
    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        Dim folder As String = Me.ResultDatSavePathTextBox.Text
        ' An empty folder stands for the data folder, as SettingUtility.ResultDatSavePath reads it.
        If String.IsNullOrWhiteSpace(folder) Then folder = FileUtility.DataPath.FullName

        Dim isFolderChanged As Boolean = Not String.Equals(folder, SettingUtility.Instance.ResultDatSavePath)
        If isFolderChanged Then
            While Not FileUtility.HasEnoughSpaceAndReady(folder)
                If MessageBox.Show(Me, String.Format(My.Resources.MessageNotEnoughSpaceOrNotReady, folder), AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.Retry Then
                    Return
                End If
            End While
        End If

        With SettingUtility.Instance
            If Not String.Equals(Me.UserNameTextBox.Text, If(.UserName, String.Empty)) Then
                .UserName = Me.UserNameTextBox.Text
            End If
            If isFolderChanged Then
                .ResultDatSavePath = folder
            End If
        End With

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
