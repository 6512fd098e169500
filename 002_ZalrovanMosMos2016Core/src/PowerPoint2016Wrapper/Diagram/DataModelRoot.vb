' Wraps a diagram data model root and eagerly builds the point list and connection list wrappers
' from its two children at construction.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Diagram
Public Class DataModelRoot
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.DataModelRoot)

    Private ReadOnly _pointList As PointList
    Private ReadOnly _connectionList As ConnectionList

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagrams.DataModelRoot)
        MyBase.New(document, source)
        ' Each list is wrapped only when its child element exists; a missing list leaves its
        ' property Nothing rather than an empty list.
        If source.PointList IsNot Nothing Then
            _pointList = New PointList(document, source.PointList)
        End If
        If source.ConnectionList IsNot Nothing Then
            _connectionList = New ConnectionList(document, source.ConnectionList)
        End If
    End Sub

    Public ReadOnly Property PointList As PointList
        Get
            Return _pointList
        End Get
    End Property

    Public ReadOnly Property ConnectionList As ConnectionList
        Get
            Return _connectionList
        End Get
    End Property
End Class
End Namespace
