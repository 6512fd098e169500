' Exposes the X and Y values of a group's child offset element as Long values, read on each call
' from the wrapped element.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class ChildOffset
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.ChildOffset)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.ChildOffset)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property X As Long
            Get
                ' A missing coordinate reads as 0, so an absent X looks like an offset at the
                ' origin.
                If Source.X Is Nothing Then
                    Return 0
                End If
                Return Source.X.Value
            End Get
        End Property

        Public ReadOnly Property Y As Long
            Get
                If Source.Y Is Nothing Then
                    Return 0
                End If
                Return Source.Y.Value
            End Get
        End Property
    End Class
End Namespace
