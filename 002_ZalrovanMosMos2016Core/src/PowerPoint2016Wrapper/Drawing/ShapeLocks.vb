' Exposes the aspect-ratio lock flag of a shape-locks element.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class ShapeLocks
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.ShapeLocks)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.ShapeLocks)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property NoChangeAspect As DocumentFormat.OpenXml.BooleanValue
            Get
                ' Returns the raw BooleanValue, which is Nothing when the attribute is absent, so
                ' callers must check for Nothing before reading Value.
                Return Source.NoChangeAspect
            End Get
        End Property
    End Class
End Namespace
