''' <summary>
''' Shows the section analysis for one test result by passing the data set and result id on to
''' MainSectionPanel and titling itself with the test's name. Either property may be set first:
''' binding waits until a data set is present. Study-button clicks from the inner panel are raised
''' again with this panel as the sender.
''' </summary>
Public Class SectionResultPanel
    Private _testResultId As Integer = 0
    Public Property TestResultId As Integer
        Get
            Return _testResultId
        End Get
        Set(value As Integer)
            _testResultId = value
            ' Binds even when the id is 0. BindDataSource returns early while no data set is
            ' assigned.
            BindDataSource(Me._dataSource, value)
        End Set
    End Property

    Private _dataSource As MosDataSet = Nothing
    Public Property DataSource As MosDataSet
        Get
            Return _dataSource
        End Get
        Set(value As MosDataSet)
            _dataSource = value
            ' 0 is the unset default, so assigning the data set before any id leaves binding to
            ' the TestResultId setter.
            If TestResultId <> 0 Then
                BindDataSource(_dataSource, TestResultId)
            End If
        End Set
    End Property
    Private ReadOnly Property Valid As Image
        Get
            ' The Static local keeps the loaded image, so later reads reuse it instead of fetching
            ' the resource again.
            Static validImage As Image
            If validImage Is Nothing Then validImage = My.Resources.Valid
            Return validImage
        End Get
    End Property
    Private ReadOnly Property InValid As Image
        Get
            Static invalidImage As Image
            If invalidImage Is Nothing Then invalidImage = My.Resources.Invalid
            Return invalidImage
        End Get
    End Property

    Private _lastSelectionIndex As Integer = -1
    Private WithEvents _testManager As TestManager = TestManager.Instance


    Public Sub New()

        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        InitializeControls()
    End Sub

    Private Sub InitializeControls()
    End Sub

    Private Sub BindDataSource(dataSource As MosDataSet, testResultId As Integer)
        If dataSource Is Nothing Then
            Exit Sub
        End If
        MainSectionPanel.DataSource = dataSource
        MainSectionPanel.TestResultId = testResultId
        Dim tsrow = dataSource.TestResult.FindById(testResultId)
        ' If no TestResult row has this id, the title drops the test-name prefix.
        If tsrow IsNot Nothing Then
            Dim testname = tsrow.TestRow.Name
            TitleLabel.Text = $"{testname}    セクション分析"
        Else
            TitleLabel.Text = "セクション分析"
        End If
    End Sub


    ''' <summary>
    ''' 章の「練習する」ボタンが押された時に発生します。
    ''' </summary>
    Public Event StudyButtonClicked(sender As Object, e As TestResultDetailPanel.StudyButtonClickEventArgs)

    Private Sub MainSectionPanel_StudyButtonClicked(sender As Object, e As TestResultDetailPanel.StudyButtonClickEventArgs) Handles MainSectionPanel.StudyButtonClicked
        ' The sender becomes this panel, and the event args are passed on unchanged.
        RaiseEvent StudyButtonClicked(Me, e)
    End Sub

    Private Sub BackButton_Click(sender As Object, e As EventArgs)
        ' Moves the panel behind its siblings in z-order, which uncovers the controls underneath
        ' it.
        Me.SendToBack()
    End Sub

End Class
