' Wraps a diagram colors definition and exposes its first category container, if there is one, as
' a ColorTransformCategories list built at construction.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Diagram
Public Class ColorsDefinition
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.ColorsDefinition)

    Private ReadOnly _colorTransformCategories As ColorTransformCategories

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagrams.ColorsDefinition)
        MyBase.New(document, source)
        ' Categories are read through the element's DiagramColorsPart root, so the element must
        ' sit in a loaded part; only the first container is wrapped, and with none the field stays
        ' Nothing.
        If source.DiagramColorsPart.ColorsDefinition.Elements(Of DocumentFormat.OpenXml.Drawing.Diagrams.ColorTransformCategories)().Count() <> 0 Then
            _colorTransformCategories = New ColorTransformCategories(document, source.DiagramColorsPart.ColorsDefinition.Elements(Of DocumentFormat.OpenXml.Drawing.Diagrams.ColorTransformCategories).FirstOrDefault)
        End If
    End Sub

    Public ReadOnly Property ColorTransformCategories As ColorTransformCategories
        Get
            Return _colorTransformCategories
        End Get
    End Property
End Class
End Namespace
