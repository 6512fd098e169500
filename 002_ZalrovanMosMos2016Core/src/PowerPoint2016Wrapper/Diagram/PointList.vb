' Builds a list holding one Point wrapper for each direct point child of a diagram point list, in
' document order, at construction.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Diagram
Public Class PointList
    Inherits ListWrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.PointList, Point)

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagrams.PointList)
        MyBase.New(document, source)
        For Each point In source.Elements(Of DocumentFormat.OpenXml.Drawing.Diagrams.Point)()
            Me.Add(New Point(document, point))
        Next
    End Sub
End Class
End Namespace
