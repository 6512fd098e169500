''' <summary>
''' Coordinates a report panel, a section-result panel and a print panel that are stacked in one
''' container, under a shared header. The result id and the data set are pushed into the report and
''' section panels together. Header clicks and report-panel buttons decide which child panel is
''' brought to the front. Button events from the child panels are re-raised from this panel, with
''' this panel as the sender. A retry request is built from the report panel's list of mistakes.
''' </summary>
Public Class TestResultDetailPanel
    ''' <summary>
    ''' 回答内容
    ''' </summary>
    Public Property TestResultId As Integer
        Get
            ' Reads only the report panel's id. The setter pushes the same value into both the
            ' report and section panels so that they stay in step.
            Return MainReportPanel.TestResultId
        End Get
        Set(value As Integer)
            MainReportPanel.TestResultId = value
            MainSectionResultPanel.TestResultId = value
        End Set
    End Property

    ''' <summary>
    ''' データソース
    ''' </summary>
    Public Overloads Property DataSource As MosDataSet
        Get
            ' Like the result id, this reads from the report panel, while the setter writes the
            ' data set into both panels.
            Return MainReportPanel.DataSource
        End Get
        Set(value As MosDataSet)
            MainReportPanel.DataSource = value
            MainSectionResultPanel.DataSource = value
        End Set
    End Property

    ''' <summary>
    ''' メインのレポートの解答ボタンがクリックされた場合に発生します。
    ''' </summary>
    Private Sub MainReportPanel_ConfirmButtonClicked(sender As Object, e As ReportPanel.ConfirmButtonClickedEventArgs) Handles MainReportPanel.ConfirmButtonClicked
        ' Re-raised with Me as the sender, so subscribers see this panel rather than the inner
        ' report panel.
        RaiseEvent ConfirmButtonClicked(Me, e)
    End Sub

    ''' <summary>
    ''' メインレポートの問題表示ボタンが押された場合に発生します。
    ''' </summary>
    Private Sub MainReportPanel_TaskButtonClicked(sender As Object, e As TaskButtonClickEventArgs) Handles MainReportPanel.TaskButtonClicked
        RaiseEvent TaskButtonClicked(Me, e)
    End Sub

    ''' <summary>
    ''' メインのレポートの印刷ボタンがクリックされた場合に発生します。
    ''' </summary>
    Private Sub MainReportPanel_PrintButtonClicked(sender As Object, e As EventArgs) Handles MainReportPanel.PrintButtonClicked
        RaiseEvent PrintButtonClicked(Me, e)
    End Sub

    ''' <summary>
    ''' メインのレポートの結果表示ボタンが押された場合に発生します。
    ''' </summary>
    Private Sub MainReportPanel_ViewSectionResultButtonClicked(sender As Object, e As ReportPanel.ViewSectionResultButtonClickedEventArgs) Handles MainReportPanel.ViewSectionResultButtonClicked
        ' Takes the id carried by the event, not this panel's property, so the section panel can
        ' show a result other than the one the getter reports.
        MainSectionResultPanel.TestResultId = e.TestResultId
        MainSectionResultPanel.BringToFront()
    End Sub

    ''' <summary>
    ''' セクション分析の「練習する」ボタンが押された場合に発生します。
    ''' </summary>
    Private Sub MainSectionResultPanel_StudyButtonClicked(sender As Object, e As StudyButtonClickEventArgs) Handles MainSectionResultPanel.StudyButtonClicked
        ' Forwarded under the event name StudyButton_Clicked, carrying the arguments unchanged.
        RaiseEvent StudyButton_Clicked(Me, e)
    End Sub

    ''' <summary>
    ''' ヘッダの「章」ボタンが押された場合に発生します。
    ''' </summary>
    Private Sub MainTestResultHeader_SectionClicked(sender As Object, e As EventArgs) Handles MainTestResultHeader.SectionClicked
        ' Uses the property, which means the report panel's current id.
        MainSectionResultPanel.TestResultId = TestResultId
        MainSectionResultPanel.BringToFront()
    End Sub

    ''' <summary>
    ''' ヘッダーの「問題をテスト」ボタンが押された場合に発生します。
    ''' </summary>
    Private Sub MainTestResultHeader_RetryClicked(sender As Object, e As EventArgs) Handles MainTestResultHeader.RetryClicked

        Dim wrongList As IList(Of MosDataSet.TaskRow) = MainReportPanel.GetMisstakeList()

        ' With no wrong answers, a warning box is shown and no event is raised.
        If wrongList.Count = 0 Then
            MessageBox.Show("不正解の問題はありません。", AssemblyUtility.GetApplicationName(Nothing), MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Return
        End If
        ' Shares its event with the report panel's task button, so subscribers tell a retry apart
        ' from other requests by the Retry type.
        RaiseEvent TaskButtonClicked(Me, New TaskButtonClickEventArgs(wrongList, TaskButtonClickType.Retry))
    End Sub

    ''' <summary>
    ''' ヘッダーの「結果」ボタンが押された場合に発生します。
    ''' </summary>
    Friend Sub MainTestResultHeader_ResultClicked(sender As Object, e As EventArgs) Handles MainTestResultHeader.ResultClicked
        ' Friend, so code elsewhere in the assembly can also return the view to the report panel.
        MainReportPanel.BringToFront()
    End Sub


    ''' <summary>
    ''' ヘッダーの「印刷」ボタンが押された場合に発生します。
    ''' </summary>
    Private Sub MainTestResultHeader_PrintClicked(sender As Object, e As EventArgs) Handles MainTestResultHeader.PrintClicked
        With MainPrintReportPanel
            ' The print panel needs its result row and data set before LoadData runs. Both come
            ' from the report panel through this panel's properties.
            .TestResult = DataSource.TestResult.FindById(TestResultId)
            .DataSource = DataSource
            .LoadData()
            .BringToFront()
        End With
    End Sub

    ''' <summary>
    ''' 各問題の「解答」ボタンが押下された場合に発生します。
    ''' </summary>
    Public Event ConfirmButtonClicked(ByVal sender As Object, ByVal e As ReportPanel.ConfirmButtonClickedEventArgs)

    ''' <summary>
    ''' 各問題の「解説問題」ボタンが押された場合に発生します。
    ''' </summary>
    Public Event TaskButtonClicked(ByVal sender As Object, ByVal e As TaskButtonClickEventArgs)

    ''' <summary>
    ''' 印刷ボタンが押された場合に発生します。
    ''' </summary>
    Public Event PrintButtonClicked(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' 「練習する」ボタンが押された時に発生します。
    ''' </summary>
    Public Event StudyButton_Clicked(ByVal sender As Object, ByVal e As StudyButtonClickEventArgs)

    '練習問題
    Public Class StudyButtonClickEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Immutable carrier for the test row and section row that go with a study request. Both
        ''' are fixed at construction and exposed read-only.
        ''' </summary>
        Public Sub New(ByVal test As MosDataSet.TestRow, ByVal section As MosDataSet.SectionRow)
            _test = test
            _section = section
        End Sub

        Private ReadOnly _test As MosDataSet.TestRow
        Public ReadOnly Property Test As MosDataSet.TestRow
            Get
                Return _test
            End Get
        End Property

        Private ReadOnly _section As MosDataSet.SectionRow
        Public ReadOnly Property Section As MosDataSet.SectionRow
            Get
                Return _section
            End Get
        End Property

    End Class

End Class
