''' <summary>
''' Event data for a task button click, carrying the click type and the selected tasks as a list,
''' whether one task or several were chosen.
''' </summary>
Public Class TaskButtonClickEventArgs
    Inherits EventArgs

    Public ReadOnly Property SelectedTasks As IList(Of MosDataSet.TaskRow)
        Get
            Return Me._selectedTasks
        End Get
    End Property
    Private _selectedTasks As IList(Of MosDataSet.TaskRow)

    Public ReadOnly Property Clicktype As TaskButtonClickType
        Get
            Return Me._clicktype
        End Get
    End Property
    Private _clicktype As TaskButtonClickType

    ''' <summary>
    ''' A single task is wrapped in a one-element list, so handlers read SelectedTasks the same way
    ''' in both cases.
    ''' </summary>
    Public Sub New(selectedTask As MosDataSet.TaskRow, clicktype As TaskButtonClickType)
        Me._selectedTasks = New List(Of MosDataSet.TaskRow)({selectedTask})
        Me._clicktype = clicktype
    End Sub

    Public Sub New(selectedTasks As IList(Of MosDataSet.TaskRow), clicktype As TaskButtonClickType)
        Me._selectedTasks = selectedTasks
        Me._clicktype = clicktype
    End Sub

End Class
