' Exposes the numbering scheme of a DrawingML auto-numbered bullet element as a read-only
' property, passing the presentation document and element to the shared wrapper base.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class AutoNumberedBullet
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.AutoNumberedBullet)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.AutoNumberedBullet)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property Type As Global.DocumentFormat.OpenXml.Drawing.TextAutoNumberSchemeValues
            Get
                ' Reads Type.Value with no presence check, so this getter expects the type
                ' attribute to be set on the wrapped element.
                Return Source.Type.Value
            End Get
        End Property
    End Class
End Namespace
