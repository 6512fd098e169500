' Copies a diagram direction element's value at construction and defaults to Normal when the
' attribute is absent.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Diagram
Public Class Direction
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.Direction)

    Private ReadOnly _val As DocumentFormat.OpenXml.Drawing.Diagrams.DirectionValues = DocumentFormat.OpenXml.Drawing.Diagrams.DirectionValues.Normal

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagrams.Direction)
        MyBase.New(document, source)
        ' A present value overwrites the Normal initializer; because the field is ReadOnly, the
        ' constructor is the only place it can change.
        If source.Val IsNot Nothing Then
            _val = source.Val.Value
        End If
    End Sub

    Public ReadOnly Property Val As DocumentFormat.OpenXml.Drawing.Diagrams.DirectionValues
        Get
            Return _val
        End Get
    End Property
End Class
End Namespace
