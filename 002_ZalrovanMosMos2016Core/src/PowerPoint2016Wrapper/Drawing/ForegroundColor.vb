' Wraps a foreground colour element and gives access to its scheme colour child, which is wrapped
' on first access and cached.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class ForegroundColor
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.ForegroundColor)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.ForegroundColor)
            MyBase.New(document, source)
        End Sub
        Private _schemeColor As SchemeColor
        Public ReadOnly Property SchemeColor As SchemeColor
            Get
                ' A missing scheme colour returns Nothing and leaves the cache empty, so a later
                ' call checks again.
                If Source.SchemeColor Is Nothing Then
                    Return Nothing
                End If
                If _schemeColor Is Nothing Then
                    _schemeColor = New SchemeColor(Document, Source.SchemeColor)
                End If
                Return _schemeColor
            End Get
        End Property
    End Class
End Namespace
