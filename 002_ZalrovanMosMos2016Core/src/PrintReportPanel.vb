''' <summary>
''' A panel that turns a test result into an HTML report, shows it in a web browser control and
''' prints it. LoadData fills the name box from settings and builds the report. The print button
''' rebuilds the report, shows the print dialog between the page-setup initialize and finalize
''' calls, can save the name, and then raises ReportPrinted.
''' </summary>
Public Class PrintReportPanel

    Private _isNavigated As Boolean = False

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub BackButton_Click(sender As Object, e As EventArgs)
        Me.SendToBack() 'パネルを後ろに送る
    End Sub

    Private Sub PrintButton_Click(sender As Object, e As EventArgs) Handles PrintButton.Click
        ' Rebuilding first puts the name currently in the name box into the printed report.
        ApplyTestResult(TestResult)
        Dim pageSetup As New PageSetupSettingsWorker()
        ' The Finally block runs FinalizeSettings even if the print dialog throws.
        Try
            pageSetup.InitializeSettings()
            DocumentWebBrowser.ShowPrintDialog()
        Finally
            pageSetup.FinalizeSettings()
        End Try
        If SaveNameCheckBox.Checked Then
            SettingUtility.Instance.UserName = NameTextBox.Text
        End If
        RaiseEvent ReportPrinted(Me, EventArgs.Empty)
    End Sub

    Private Sub DocumentWebBrowser_Navigated(sender As Object, e As WebBrowserNavigatedEventArgs) Handles DocumentWebBrowser.Navigated
        _isNavigated = True
    End Sub

#Region " データ関連 "
    Public Property TestResult As MosDataSet.TestResultRow

    Public Property DataSource As MosDataSet

    Public Sub LoadData()
        NameTextBox.Text = SettingUtility.Instance.UserName
        ApplyTestResult(TestResult)
    End Sub

    Private Sub ApplyTestResult(testResult As MosDataSet.TestResultRow)
        If testResult Is Nothing Then
            TitleLabel.Text = "テスト結果印刷"
        Else
            Dim testName As String = testResult.TestRow.Name
            TitleLabel.Text = String.Format("{0}    テスト結果印刷", testName)
            Dim reportHtml As IO.FileInfo = MakeTestResultReport(testResult)
            _isNavigated = False
            Me.DocumentWebBrowser.Navigate(reportHtml.FullName)
            Dim msec As Integer
            ' DoEvents lets the Navigated handler run and set the flag, which sleeping alone would
            ' not. The loop polls every 100 ms, and because the check is 5000 < msec, it gives up
            ' on the 51st pass, after about 5.1 seconds.
            While Not _isNavigated
                System.Threading.Thread.Sleep(100)
                msec += 100
                Application.DoEvents()
                If 5000 < msec Then
                    _isNavigated = True
                End If
            End While
        End If
    End Sub

    Private Function MakeTestResultReport(testResult As MosDataSet.TestResultRow) As IO.FileInfo
        ' The report data set is passed through ReportDocument.xslt into the report file and then
        ' disposed; only the file is returned.
        Using dataSet As DataSet = DataSetUtility.NewReportDataSet(DataSource, testResult, NameTextBox.Text)
            Dim transformFile As IO.FileInfo = FileUtility.GetSourceFileInfo("ReportDocument.xslt")
            Dim reportFile As IO.FileInfo = FileUtility.GetReportDocumentFileInfo()
            DataSetUtility.OutputHtmlFile(dataSet, transformFile, reportFile)
            Return reportFile
        End Using
    End Function

#End Region

#Region " イベント "

    ''' <summary>
    ''' レポートが印刷されるときに発生する
    ''' </summary>
    Public Event ReportPrinted(sender As Object, e As EventArgs)

#End Region
End Class
