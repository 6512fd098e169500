' Builds a list holding one Connection wrapper for each direct connection child of a diagram
' connection list, in document order, at construction time.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Diagram
Public Class ConnectionList
    Inherits ListWrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.ConnectionList, Connection)

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagrams.ConnectionList)
        MyBase.New(document, source)
        For Each connection In source.Elements(Of DocumentFormat.OpenXml.Drawing.Diagrams.Connection)()
            Me.Add(New Connection(document, connection))
        Next
    End Sub
End Class
End Namespace
