''' <summary>
''' 練習モードのテスト内容 (練習するタスクの一覧と現在のタスク) を保持するクラス
''' </summary>
Public Class PracticeTestContent
    Implements ITestContent

#Region "フィールド"

    ''' <summary>
    ''' The list is built once from the input. Tasks hands out this same list, so callers who change
    ''' it change the practice order.
    ''' </summary>
    Private ReadOnly _tasks As List(Of MosDataSet.TaskRow)
    Private _currentTaskIndex As Integer = 0

#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' タスクを渡された順に練習します。
    ''' </summary>
    ''' <param name="ds">問題データ (タスクの行はこのデータセットのもの)</param>
    ''' <param name="tasks">練習するタスク</param>
    Public Sub New(ByVal ds As MosDataSet, ByVal tasks As IEnumerable(Of MosDataSet.TaskRow))
        ' ToList enumerates tasks here, so a deferred query runs exactly once, at construction.
        _tasks = tasks.ToList()
    End Sub

#End Region

#Region "ITestContent"

    Public ReadOnly Property TestMode As TestMode Implements ITestContent.TestMode
        Get
            Return TestMode.Practice
        End Get
    End Property

    ''' <summary>現在のタスクの問題ファイル</summary>
    Public Property CurrentFile As IO.FileInfo Implements ITestContent.CurrentFile

    ''' <summary>現在のタスクの関連ファイル</summary>
    Public Property CurrentSubFiles As List(Of IO.FileInfo) Implements ITestContent.CurrentSubFiles

    ''' <summary>現在のタスクが保存するファイル</summary>
    Public Property CurrentSavedFiles As List(Of IO.FileInfo) Implements ITestContent.CurrentSavedFiles

    Public Property IsAlreadyBackupOfficeUiSettings As Boolean Implements ITestContent.IsAlreadyBackupOfficeUiSettings

#End Region

#Region "プロパティ"

    ''' <summary>練習するタスク (練習順)</summary>
    Public ReadOnly Property Tasks As List(Of MosDataSet.TaskRow)
        Get
            Return _tasks
        End Get
    End Property

    ''' <summary>現在のタスクの位置 (0 から)。変わると TaskChanged が発生します。</summary>
    Public Property CurrentTaskIndex As Integer
        Get
            Return _currentTaskIndex
        End Get
        Set(value As Integer)
            ' Assigning the current index again raises nothing. Only a real change fires
            ' TaskChanged, and it fires after the field is updated, so handlers see the new task.
            If _currentTaskIndex = value Then Return
            _currentTaskIndex = value
            RaiseEvent TaskChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>現在のタスク</summary>
    Public ReadOnly Property CurrentTask As MosDataSet.TaskRow
        Get
            ' Indexes the list directly, so an empty list or an index outside 0 to Count-1 throws
            ' ArgumentOutOfRangeException.
            Return _tasks(_currentTaskIndex)
        End Get
    End Property

    ''' <summary>現在のタスクが最後のタスクか否か</summary>
    Public ReadOnly Property CurrentIsLastTask As Boolean
        Get
            ' For example, with 3 tasks the last index is 2. With no tasks Count-1 is -1, so this
            ' is False at index 0.
            Return _currentTaskIndex = _tasks.Count - 1
        End Get
    End Property

    ''' <summary>最初のタスクのテストの Id (タスクが無い場合 0)</summary>
    Public ReadOnly Property TestId As Integer
        Get
            If _tasks.Count = 0 Then Return 0
            ' Only the first task's project is consulted, so tasks from several tests still report
            ' that one Id.
            Return _tasks.First().ProjectRow.TestId
        End Get
    End Property

#End Region

#Region "イベント"

    ''' <summary>
    ''' 現在のタスクが変わったときに発生します。
    ''' </summary>
    Public Event TaskChanged(ByVal sender As Object, ByVal e As EventArgs)

#End Region

End Class
