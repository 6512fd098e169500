''' <summary>
''' Shows the standard answer page for a task in a WebBrowser. The form is a single shared instance,
''' created when the class is first used, and assigning DataSource reloads the page. The page file
''' comes from FileUtility and does not depend on the row; the row and its test row only decide
''' whether the file is loaded or the browser is left blank.
''' </summary>
Public Class AnswerForm

    Public Shared ReadOnly Property Instance() As AnswerForm
        Get
            Return _instance
        End Get
    End Property

    Private Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    ''' <summary>
    ''' シングルトンインスタンス
    ''' </summary>
    Private Shared _instance As AnswerForm = New AnswerForm()

    Private _dataSource As MosDataSet.TaskRow

    Public Property DataSource() As MosDataSet.TaskRow
        Get
            Return _dataSource
        End Get
        Set(value As MosDataSet.TaskRow)
            _dataSource = value
            ApplyStandardAnswer(_dataSource)
        End Set
    End Property


    ''' <summary>
    ''' 標準解答を表示する
    ''' </summary>
    Private Sub ApplyStandardAnswer(taskRow As MosDataSet.TaskRow)

        ' 空白ページをナビゲートしてから解答ファイルをロード
        StandardAnswerWebBrowser.Navigate("about:blank")

        ' With no task, or no test row, the browser stays on the blank page it was just sent to.
        If taskRow Is Nothing Then
            Return
        End If

        Dim testRow As MosDataSet.TestRow = taskRow.ProjectRow.TestRow
        If testRow Is Nothing Then
            Return
        End If
        Dim fullPath As String = FileUtility.GetAnswerMethodFileInfo().FullName
        StandardAnswerWebBrowser.Navigate(fullPath)
        StandardAnswerWebBrowser.Refresh()

        ' MEMO:スクロールバーのチラつきの改善
        ' ⇒スクロールバーのチラつきの原因は、Navigate時にWebBrowserコントロールが、
        '   前回スクロールした位置をキープしていた為と判断。
        '   Navigate後にスクロール位置を一番上にする事でチラつきは解消した。
        If StandardAnswerWebBrowser.Document IsNot Nothing Then
            StandardAnswerWebBrowser.Document.Window.ScrollTo(New Point(0, 0))
        End If

    End Sub

End Class
