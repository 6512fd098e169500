' Wraps a diagram's presentation layout variables and eagerly wraps the direction child, which is
' the only variable exposed here.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Diagram
Public Class PresentationLayoutVariables
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.PresentationLayoutVariables)

    Private ReadOnly _direction As Direction

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagrams.PresentationLayoutVariables)
        MyBase.New(document, source)
        ' With no direction child, the field stays Nothing and Direction returns Nothing rather
        ' than a Normal default.
        If source.Direction IsNot Nothing Then
            _direction = New Direction(document, source.Direction)
        End If
    End Sub

    Public ReadOnly Property Direction As Direction
        Get
            Return _direction
        End Get
    End Property
End Class
End Namespace
