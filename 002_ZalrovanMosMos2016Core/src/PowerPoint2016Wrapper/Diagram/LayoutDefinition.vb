' Wraps a diagram layout definition root, passing the document and element to the base wrapper and
' adding no members.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Diagram
Public Class LayoutDefinition
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.LayoutDefinition)

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagrams.LayoutDefinition)
        MyBase.New(document, source)

    End Sub
End Class
End Namespace
