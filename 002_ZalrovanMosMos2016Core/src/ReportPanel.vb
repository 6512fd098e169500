' Shows one grading result: assigning TestResultId renders the result through MarkResult.xslt into
' an HTML file, loads it in the embedded browser, binds the score label and bar, and picks the
' pass or fail icon and message. The browser's scripting object is this control, so page script
' can call _test_result_confirm_button_click, which raises ConfirmButtonClicked. The retry, movie
' and answer buttons find the checked task radio button in the page, map its id to a Task row and
' raise TaskButtonClicked. DataSource must be set before TestResultId, because nothing is bound
' while the data set is Nothing.
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

''' <summary>
''' COM visibility is required before this instance can be assigned to WebBrowser.ObjectForScripting
''' in BindDataSource; otherwise that assignment throws.
''' </summary>
<ComVisible(True)>
Public Class ReportPanel
    ''' <summary>
    ''' チェックボックスの列インデックス
    ''' </summary>
    Private Enum Columns
        IsSuccessColumn = 0
        QuestionIndexColumn = 1
        TargetNameColumn = 2
        QuestionTextColumn = 3
        ContextColumn = 4
        IsSuccessValueColumn = 5
    End Enum
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        InitializeControls()
    End Sub

    Private Sub InitializeControls()
        ' With no entry assembly, setup stops here, so no TestManager is fetched and the bar keeps
        ' its designer limits.
        If Reflection.Assembly.GetEntryAssembly Is Nothing Then Return

        ' 動画解答の操作パネルイベントを無効化する
        Me.ViewMovieImageButtonLabel.Visible = Not ("not supported").Equals(AssemblyUtility.GetMovieFileNameFormat())

        ' Assigning through the WithEvents field attaches any Handles clauses written for
        ' TestManager events in this class.
        _testManager = TestManager.Instance()

        ' The bar's range comes from the assembly settings, so the bound Point value shown later
        ' is read against the full score and the success score.
        With Me.ResultPointBar
            .MaxValue = AssemblyUtility.GetFullPoint()
            .ValidPoint = AssemblyUtility.GetSuccessPoint()
        End With

    End Sub

    ''' <summary>
    ''' 採点結果テーブルのID
    ''' </summary>
    ''' <remarks></remarks>
    Dim _testResultId As Integer = 0

    ''' <summary>
    ''' 採点結果テーブルのID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TestResultId() As Integer
        Get
            Return Me._testResultId
        End Get
        Set(value As Integer)
            Me._testResultId = value
            ' The setter rebuilds the whole view on every assignment, even for the same id, and
            ' does nothing while DataSource is still Nothing.
            Me.BindDataSource(Me._dataSource, Me.TestResultId)
        End Set
    End Property

    ''' <summary>
    ''' データセット
    ''' </summary>
    ''' <remarks></remarks>
    Dim _dataSource As MosDataSet = Nothing

    ''' <summary>
    ''' データ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataSource() As MosDataSet
        Get
            Return Me._dataSource
        End Get
        Set(value As MosDataSet)
            ' Setting the data set alone does not refresh the view; the next TestResultId
            ' assignment does.
            Me._dataSource = value
        End Set
    End Property

    ''' <summary>
    ''' 最後に選択したインデックス
    ''' </summary>
    ''' <remarks></remarks>
    Private _lastSelectionIndex As Integer = -1

    ''' <summary>
    ''' テスト・マネージャー
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents _testManager As TestManager

    ''' <summary>
    ''' 問題スキル考査ボタン押下イベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">引数</param>
    ''' <remarks></remarks>
    Public Event TaskButtonClicked(sender As Object, e As TaskButtonClickEventArgs)

    ''' <summary>
    ''' 印刷ボタン押下イベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">引数</param>
    ''' <remarks></remarks>
    Public Event PrintButtonClicked(sender As Object, e As EventArgs)

    ''' <summary>
    ''' 合否判定ボタン押下イベントの引数
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ConfirmButtonClickedEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' 試験区分結果ID
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ProjectResultId As Integer
        Public Sub New(projectResult As MosDataSet.ProjectResultRow)
            ' The row must not be Nothing; a ProjectResult id that FindById cannot find makes this
            ' line throw.
            ProjectResultId = projectResult.Id
        End Sub
    End Class

    ''' <summary>
    ''' 確定ボタン押下イベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">引数</param>
    ''' <remarks></remarks>
    Public Event ConfirmButtonClicked(sender As Object, e As ConfirmButtonClickedEventArgs)

    ''' <summary>
    ''' 試験区分表示ボタン押下の引数
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ViewSectionResultButtonClickedEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' テスト結果
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property TestResultId As Integer


        Public Sub New(resultId As Integer)
            Me.TestResultId = resultId
        End Sub
    End Class

    ''' <summary>
    ''' 試験区分表示ボタン押下イベント
    ''' </summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">引数</param>
    ''' <remarks></remarks>
    Public Event ViewSectionResultButtonClicked(sender As Object, e As ViewSectionResultButtonClickedEventArgs)

    ''' <summary>
    ''' データソースとテスト結果IDをコントロールに結合する
    ''' </summary>
    ''' <param name="source"></param>
    ''' <param name="resultId"></param>
    ''' <remarks></remarks>
    Private Sub BindDataSource(source As MosDataSet, resultId As Integer)
        ' With no data set, the previous page, bindings and icon stay as they were.
        If source Is Nothing Then
            Return
        End If

        ' The filter yields an array of matching rows, normally zero or one; for resultId 7 the
        ' expression is "Id = 7".
        Me.TestResultBindingSource.DataSource = source.TestResult.Select(String.Format("Id = {0}", resultId))

        ' The temporary data set holds only this result's data and is disposed at End Using, after
        ' the HTML file has been written from it.
        Using tmpDataSet As DataSet = DataSetUtility.NewTestResultDataSet(source, resultId)
            Dim xsltFile = FileUtility.GetSourceFileInfo("MarkResult.xslt")
            Dim htmlFile = FileUtility.GetMarkResultFileInfo()
            DataSetUtility.OutputHtmlFile(tmpDataSet, xsltFile, htmlFile)
            Dim url As String = htmlFile.FullName
            ' Navigate runs asynchronously, so Document can still be Nothing or the previous page
            ' at this point; the check only guards against Nothing.
            Me.MainWebBrowser.Navigate(url)

            Me.MainWebBrowser.Refresh()
            If Me.MainWebBrowser.Document IsNot Nothing Then
                Me.MainWebBrowser.Document.Window.ScrollTo(New Point(0, 0))
            End If
            ' Page script can reach this control's public members through window.external, which
            ' is how the confirm button in the page reaches _test_result_confirm_button_click.
            Me.MainWebBrowser.ObjectForScripting = Me

            ' Pumps pending messages so the browser can make progress on the navigation; other
            ' queued UI events can also run here.
            System.Windows.Forms.Application.DoEvents()
        End Using

        ' Bindings are cleared first because adding a second binding for the same property throws.
        Me.ResultPointLabel.DataBindings.Clear()
        Me.ResultPointLabel.DataBindings.Add("Text", Me.TestResultBindingSource, "Point", False)

        Me.ResultPointBar.DataBindings.Clear()
        Me.ResultPointBar.DataBindings.Add("Value", Me.TestResultBindingSource, "Point", False)

        ' The binding source wraps the row array from Select, so Current is the TestResultRow
        ' itself, or Nothing when no row matched; in that case the icon and message are left
        ' unchanged.
        Dim row = TestResultBindingSource.Current
        If TypeOf row Is MosDataSet.TestResultRow Then
            Dim testResultRow As MosDataSet.TestResultRow = row
            If testResultRow.IsSuccess Then
                ResultPictureBox.Image = Valid
                ResultTextLabel.Text = My.Resources.MessageValid
            Else
                ResultPictureBox.Image = InValid
                ResultTextLabel.Text = My.Resources.MessageInValid
            End If
        End If

    End Sub

    ''' <summary>
    ''' ○ アイコン
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property Valid() As Image
        Get
            ' A Static local in an instance property is kept per control, so each panel loads this
            ' image from the resources only once.
            Static icon As Image
            If icon Is Nothing Then icon = My.Resources.Valid
            Return icon
        End Get
    End Property

    ''' <summary>
    ''' × アイコン
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property InValid() As Image
        Get
            Static icon As Image
            If icon Is Nothing Then icon = My.Resources.Invalid
            Return icon
        End Get
    End Property

    ''' <summary>
    ''' 16pt用 ○ アイコン
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property Valid16() As Image
        Get
            Static icon As Image
            If icon Is Nothing Then icon = My.Resources.Valid16
            Return icon
        End Get
    End Property

    ''' <summary>
    ''' 16pt用 × アイコン
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private ReadOnly Property InValid16() As Image
        Get
            Static icon As Image
            If icon Is Nothing Then icon = My.Resources.InValid16
            Return icon
        End Get
    End Property

    ''' <summary>
    ''' マークされたチェックリストを返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCheckedList() As List(Of MosDataSet.TaskRow)
        ' チェックされたIDを取得
        Dim checkedIdList As New List(Of String)()
        ' This needs a loaded page; it is called from the button handlers after BindDataSource has
        ' navigated.
        Dim nodes As HtmlElementCollection = Me.MainWebBrowser.Document.Body.GetElementsByTagName("input")
        For Each elm As HtmlElement In nodes
            ' Missing attributes read back as an empty string, so elements without a type are
            ' skipped here too.
            If Not String.Equals(elm.GetAttribute("type"), "radio") Then
                '' ラジオボタンのみ
                Continue For
            End If

            Dim id As String = elm.GetAttribute("id")
            ' The pattern is not anchored, so any id containing a match passes, for example
            ' "project2_task15".
            If Not System.Text.RegularExpressions.Regex.IsMatch(id, "project\d+_task\d+") Then
                Continue For
            End If

            ' A checked radio's attribute reads back as the text "True"; any other value counts as
            ' unchecked.
            If String.Equals(elm.GetAttribute("checked"), "True") Then
                checkedIdList.Add(elm.GetAttribute("id"))
            End If
        Next

        ' Only the trailing digits are kept: "project2_task15" gives "15", which is converted
        ' implicitly to the Integer 15 on the next lines.
        Dim idRegex As New Regex("\d+$", RegexOptions.Singleline)
        Dim idList As New List(Of Integer)()
        For Each id As String In checkedIdList
            idList.Add(idRegex.Match(id).Value)
        Next

        Dim taskList As New List(Of MosDataSet.TaskRow)()
        For Each id As Integer In idList
            ' FindById returns Nothing for an unknown id, and that Nothing is added as is; callers
            ' using FirstOrDefault then show the "check a task" message.
            taskList.Add(DataSource.Task.FindById(id))
        Next

        Return taskList
    End Function

    ''' <summary>
    ''' ミスをしたタスクのリストを返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetMisstakeList() As List(Of MosDataSet.TaskRow)
        ' TestResultId must name an existing row; otherwise testResultRow is Nothing and the loop
        ' below throws.
        Dim testResultRow As MosDataSet.TestResultRow = DataSource.TestResult.FindById(TestResultId)

        Dim result As New List(Of MosDataSet.TaskRow)()

        ' Failed tasks come out grouped by project Number, then task Number. Project 1 tasks 3 and
        ' 1 and project 2 task 2 give 1-1, 1-3, 2-2.
        For Each projectResultRow As MosDataSet.ProjectResultRow In testResultRow.GetProjectResultRows.OrderBy(Function(pr) pr.ProjectRow.Number)
            For Each taskResultRow As MosDataSet.TaskResultRow In projectResultRow.GetTaskResultRows.Where(Function(tr) tr.IsSuccess = False).OrderBy(Function(tr) tr.TaskRow.Number)
                result.Add(taskResultRow.TaskRow)
            Next
        Next

        Return result
    End Function

    ''' <summary>
    ''' The method is public so the page script can call it through ObjectForScripting; the id must
    ''' exist in ProjectResult.
    ''' </summary>
    Public Sub _test_result_confirm_button_click(projectResultId As Integer)
        RaiseEvent ConfirmButtonClicked(Me, New ConfirmButtonClickedEventArgs(DataSource.ProjectResult.FindById(projectResultId)))
    End Sub

    Private Sub RetryImageButtonLabel_Click(sender As Object, e As EventArgs) Handles RetryImageButtonLabel.Click
        ' Only the first checked radio in document order is used; with no checked task, or an
        ' unknown id, the user is asked to check one.
        Dim taskRow As MosDataSet.TaskRow = GetCheckedList().FirstOrDefault()

        If taskRow Is Nothing Then
            MessageBox.Show("実行するタスクにチェックをしてから実行してください。", AssemblyUtility.GetApplicationName(Nothing),
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Return
        End If
        ' The Retry type tells the listener to rerun the chosen task.
        RaiseEvent TaskButtonClicked(Me, New TaskButtonClickEventArgs(taskRow, TaskButtonClickType.Retry))

    End Sub

    Private Sub ViewMovieImageButtonLabel_Click(sender As Object, e As EventArgs) Handles ViewMovieImageButtonLabel.Click
        Dim taskRow As MosDataSet.TaskRow = GetCheckedList().FirstOrDefault()

        If taskRow Is Nothing Then
            MessageBox.Show("動画解答を見たいタスクにチェックをしてから実行してください。", AssemblyUtility.GetApplicationName(Nothing),
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Return
        End If

        ' The button is shown only when the movie file name format is supported, as set in
        ' InitializeControls.
        RaiseEvent TaskButtonClicked(Me, New TaskButtonClickEventArgs(taskRow, TaskButtonClickType.ViewMovie))

    End Sub

    Private Sub ViewAnswerImageButtonLabel_Click(sender As Object, e As EventArgs) Handles ViewAnswerImageButtonLabel.Click
        Dim taskRow As MosDataSet.TaskRow = GetCheckedList().FirstOrDefault()

        If taskRow Is Nothing Then
            MessageBox.Show("解答を見たいタスクにチェックをしてから実行してください。", AssemblyUtility.GetApplicationName(Nothing),
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Return
        End If

        ' The same checked-task lookup serves all three buttons; only the TaskButtonClickType
        ' differs.
        RaiseEvent TaskButtonClicked(Me, New TaskButtonClickEventArgs(taskRow, TaskButtonClickType.ViewAnswer))

    End Sub

End Class
