''' <summary>
''' Immutable holder of two found-flags and a typed value, all set once in the constructor.
''' </summary>
Public Class RegistoryInfo(Of T)
    Public ReadOnly HasKey As Boolean
    Public ReadOnly HasName As Boolean
    Public ReadOnly Value As T

    Public Sub New(hasKey As Boolean, hasName As Boolean, value As T)
        Me.HasKey = hasKey
        Me.HasName = hasName
        Me.Value = value
    End Sub
End Class
