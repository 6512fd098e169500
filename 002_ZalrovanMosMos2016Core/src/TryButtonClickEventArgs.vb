''' <summary>
''' Event arguments that carry a sequence of task rows supplied at construction and exposed
''' read-only.
''' </summary>
Public Class TryButtonClickEventArgs
    Inherits EventArgs

    Public ReadOnly Property Tasks() As IEnumerable(Of MosDataSet.TaskRow)

    Public Sub New(tasks As IEnumerable(Of MosDataSet.TaskRow))
        Me._tasks = tasks
    End Sub

End Class
