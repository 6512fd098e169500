' Builds a list of category wrappers from a diagram colors definition's category container, one
' per child category element, in document order.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Diagram
Public Class ColorTransformCategories
    Inherits ListWrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.ColorTransformCategories, ColorTransformCategory)

    Private ReadOnly _colorTransformCategories As IEnumerable(Of ColorTransformCategory)

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagrams.ColorTransformCategories)
        MyBase.New(document, source)
        ' Only direct ColorTransformCategory children are taken; an element with none yields an
        ' empty list.
        For Each category In source.Elements(Of DocumentFormat.OpenXml.Drawing.Diagrams.ColorTransformCategory)()
            Me.Add(New ColorTransformCategory(document, category))
        Next
    End Sub
End Class
End Namespace
