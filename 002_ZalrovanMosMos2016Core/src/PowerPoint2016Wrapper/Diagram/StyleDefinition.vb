' Wraps a diagram style definition root, passing the document and element to the base wrapper
' without adding members.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Diagram
Public Class StyleDefinition
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.StyleDefinition)

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagrams.StyleDefinition)
        MyBase.New(document, source)
    End Sub
End Class
End Namespace
