''' <summary>
''' 本番モードのテスト内容 (出題するプロジェクトの一覧、現在のプロジェクト、タスクの状態) を保持するクラス
''' </summary>
Public Class RealTestContent
    Implements ITestContent

#Region "フィールド"

    Private ReadOnly _dataSource As MosDataSet
    Private ReadOnly _testId As Integer
    Private ReadOnly _projects As List(Of MosDataSet.ProjectRow)
    Private ReadOnly _taskStatuses As New TaskStatusDictionary()
    ''' <summary>
    ''' Keyed by project row. A project with no entry reads as Nothing through LastStatuses.
    ''' </summary>
    Private ReadOnly _lastStatuses As New Dictionary(Of MosDataSet.ProjectRow, AbstractOfficeManager.AbstractStatus)
    ''' <summary>
    ''' A project with no entry reads as False through WasExecuteSettingWorkers.
    ''' </summary>
    Private ReadOnly _wasExecuteSettingWorkers As New Dictionary(Of MosDataSet.ProjectRow, Boolean)

#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' テストのプロジェクトを番号順に出題します。ランダムテストの場合、ランダムでないテストから
    ''' プロジェクト番号ごとに 1 つずつ無作為に選びます。
    ''' </summary>
    ''' <param name="ds">問題データ</param>
    ''' <param name="testId">テストの Id</param>
    Public Sub New(ByVal ds As MosDataSet, ByVal testId As Integer)
        ' Both fields are set before anything else because the Test property below looks up the
        ' row through _dataSource and _testId.
        _dataSource = ds
        _testId = testId

        ' Test is looked up again on every access, so this branch and the one below read the
        ' current TestRow of this id.
        If Test.IsRandomTest Then
            Dim random As New Random()
            ' The pool is the projects of every non-random test in the data set, grouped by
            ' project Number, with one member drawn per group. For example, if numbers 1 and 2
            ' each have three candidates, the result is two projects in Number order, each picked
            ' by random.Next(3), which gives an index from 0 to 2.
            _projects = ds.Project.Where(Function(p) Not p.TestRow.IsRandomTest) _
                .GroupBy(Function(p) p.Number) _
                .OrderBy(Function(g) g.Key) _
                .Select(Function(g) g.ElementAt(random.Next(g.Count()))) _
                .ToList()
        Else
            ' A normal test asks its own projects in ascending project Number.
            _projects = Test.GetProjectRows().OrderBy(Function(p) p.Number).ToList()
        End If

        ' Every task of the chosen projects gets a fresh status with all marks False and Index set
        ' to the task's Number. The dictionary's Add throws if the same TaskRow is added twice.
        For Each project In _projects
            For Each task In project.GetTaskRows()
                _taskStatuses.Add(task, New TaskStatus() With {.Index = task.Number})
            Next
        Next
    End Sub

#End Region

#Region "ITestContent"

    Public ReadOnly Property TestMode As TestMode Implements ITestContent.TestMode
        Get
            ' A RealTestContent always reports Real mode.
            Return TestMode.Real
        End Get
    End Property

    ''' <summary>現在のプロジェクトの問題ファイル</summary>
    Public Property CurrentFile As IO.FileInfo Implements ITestContent.CurrentFile

    ''' <summary>現在のプロジェクトの関連ファイル</summary>
    Public Property CurrentSubFiles As List(Of IO.FileInfo) Implements ITestContent.CurrentSubFiles

    ''' <summary>現在のプロジェクトのタスクが保存するファイル</summary>
    Public Property CurrentSavedFiles As List(Of IO.FileInfo) Implements ITestContent.CurrentSavedFiles

    Public Property IsAlreadyBackupOfficeUiSettings As Boolean Implements ITestContent.IsAlreadyBackupOfficeUiSettings

#End Region

#Region "プロパティ"

    ''' <summary>問題データ</summary>
    Public ReadOnly Property DataSource As MosDataSet
        Get
            Return _dataSource
        End Get
    End Property

    ''' <summary>テストの Id</summary>
    Public ReadOnly Property TestId As Integer
        Get
            Return _testId
        End Get
    End Property

    ''' <summary>テスト</summary>
    Public ReadOnly Property Test As MosDataSet.TestRow
        Get
            Return _dataSource.Test.FindById(_testId)
        End Get
    End Property

    ''' <summary>出題するプロジェクト (出題順)</summary>
    Public ReadOnly Property Projects As IEnumerable(Of MosDataSet.ProjectRow)
        Get
            Return _projects
        End Get
    End Property

    ''' <summary>現在のプロジェクトの出題順の位置 (0 から)</summary>
    Public Property CurrentProjectIndex As Integer

    ''' <summary>現在のプロジェクト</summary>
    Public ReadOnly Property CurrentProject As MosDataSet.ProjectRow
        Get
            ' CurrentProjectIndex is not range-checked here. It must lie between 0 and
            ' _projects.Count - 1.
            Return _projects(CurrentProjectIndex)
        End Get
    End Property

    ''' <summary>現在のプロジェクトの Id。設定するとそのプロジェクトに移ります。</summary>
    Public Property CurrentProjectId As Integer
        Get
            Return CurrentProject.Id
        End Get
        Set(value As Integer)
            ' The id must belong to one of Projects. Otherwise FindIndex gives -1, and
            ' CurrentProject then indexes out of range.
            CurrentProjectIndex = _projects.FindIndex(Function(p) p.Id = value)
        End Set
    End Property

    ''' <summary>現在のプロジェクトが最後のプロジェクトか否か</summary>
    Public ReadOnly Property CurrentIsLastProject As Boolean
        Get
            ' With three projects, the last one is reached when CurrentProjectIndex is 2.
            Return CurrentProjectIndex = _projects.Count - 1
        End Get
    End Property

    ''' <summary>次のプロジェクトの Id</summary>
    Public ReadOnly Property NextProjectId As Integer
        Get
            ' Reads the following entry, so it is only valid while CurrentIsLastProject is False.
            Return _projects(CurrentProjectIndex + 1).Id
        End Get
    End Property

    ''' <summary>レビューページで選ばれたタスク (指示書で開くタブ)。無い場合 Nothing</summary>
    Public Property CurrentTask As MosDataSet.TaskRow

    ''' <summary>出題した全タスクの状態</summary>
    Public ReadOnly Property TaskStatuses As TaskStatusDictionary
        Get
            Return _taskStatuses
        End Get
    End Property

    ''' <summary>プロジェクトごとの最後のオフィスアプリケーションの状態 (無い場合 Nothing)</summary>
    Public Property LastStatuses(ByVal project As MosDataSet.ProjectRow) As AbstractOfficeManager.AbstractStatus
        Get
            Dim status As AbstractOfficeManager.AbstractStatus = Nothing
            ' TryGetValue leaves status as Nothing when the project has never been stored.
            _lastStatuses.TryGetValue(project, status)
            Return status
        End Get
        Set(value As AbstractOfficeManager.AbstractStatus)
            ' The indexer adds the project on its first set and replaces the value on later sets.
            _lastStatuses(project) = value
        End Set
    End Property

    ''' <summary>プロジェクトごとの設定ワーカーを実行済みか否か</summary>
    Public Property WasExecuteSettingWorkers(ByVal project As MosDataSet.ProjectRow) As Boolean
        Get
            Dim executed As Boolean = False
            ' A missing project leaves executed at its initial False.
            _wasExecuteSettingWorkers.TryGetValue(project, executed)
            Return executed
        End Get
        Set(value As Boolean)
            _wasExecuteSettingWorkers(project) = value
        End Set
    End Property

    ''' <summary>テスト全体 (SettingsWorkerAll, SettingsWorker{テスト番号}) の設定ワーカーを実行済みか否か</summary>
    Public Property WasExecuteSettingWorkerForTest As Boolean

    ''' <summary>採点結果の TestResult の Id</summary>
    Public Property TestResultId As Integer

#End Region

#Region "内部クラス"

    ''' <summary>
    ''' タスクごとの状態の一覧
    ''' </summary>
    Public Class TaskStatusDictionary
        Inherits Dictionary(Of MosDataSet.TaskRow, TaskStatus)

        ''' <summary>
        ''' 各要素に対して処理を実行します。
        ''' </summary>
        Public Sub ForEach(ByVal action As Action(Of KeyValuePair(Of MosDataSet.TaskRow, TaskStatus)))
            ' The action runs once per pair in dictionary order. It must not add or remove
            ' entries, because changing a Dictionary during For Each throws.
            For Each pair In Me
                action(pair)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' タスクの状態 (指示書ページの完了・後で見直す・既読のマーク)。JSON で指示書ページに渡されます。
    ''' </summary>
    <System.Runtime.Serialization.DataContract>
    Public Class TaskStatus

        ''' <summary>完了</summary>
        <System.Runtime.Serialization.DataMember>
        Public Property IsComplete As Boolean

        ''' <summary>後で見直す</summary>
        <System.Runtime.Serialization.DataMember>
        Public Property IsReserve As Boolean

        ''' <summary>既読</summary>
        <System.Runtime.Serialization.DataMember>
        Public Property IsReaded As Boolean

        ''' <summary>タスク番号</summary>
        <System.Runtime.Serialization.DataMember>
        Public Property Index As Integer

        ''' <summary>
        ''' マークを消します。
        ''' </summary>
        Public Sub Clear()
            ' Only the three marks are reset. Index keeps the task number, so the status stays
            ' tied to its task.
            IsComplete = False
            IsReserve = False
            IsReaded = False
        End Sub
    End Class

#End Region

End Class
