' Wraps a diagram point's shape properties and eagerly wraps their first blip fill child, the only
' fill exposed here.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Diagram
Public Class ShapeProperties
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.ShapeProperties)

    Private ReadOnly _blipFill As Drawing.BlipFill

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagrams.ShapeProperties)
        MyBase.New(document, source)
        ' Only the first blip fill is wrapped; with none, BlipFill returns Nothing.
        If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.BlipFill)().Count Then
            _blipFill = New Drawing.BlipFill(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.BlipFill)().FirstOrDefault)
        End If
    End Sub

    Public ReadOnly Property BlipFill As Drawing.BlipFill
        Get
            Return _blipFill
        End Get
    End Property
End Class
End Namespace
