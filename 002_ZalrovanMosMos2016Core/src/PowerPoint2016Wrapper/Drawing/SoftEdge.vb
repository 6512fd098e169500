' Exposes the radius of a soft-edge effect as an Int64, read from the wrapped element on each
' call.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class SoftEdge
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.SoftEdge)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.SoftEdge)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property Radius As Int64
            Get
                ' An absent radius reads as 0.
                If Source.Radius Is Nothing Then
                    Return 0
                End If
                Return Source.Radius.Value
            End Get
        End Property
    End Class

End Namespace
