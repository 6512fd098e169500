' Exposes the build attribute of a diagram build element as a string.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class BuildDiagram
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.BuildDiagram)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.BuildDiagram)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Build As String
            Get
                ' An absent build attribute falls back to String.Empty rather than Nothing, so
                ' callers never get a null here.
                If Source.Build Is Nothing Then
                    Return String.Empty
                End If
                Return Source.Build.Value
            End Get
        End Property
    End Class
End Namespace
