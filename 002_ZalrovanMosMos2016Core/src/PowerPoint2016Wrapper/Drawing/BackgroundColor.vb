' Wraps a DrawingML background color and exposes its scheme color child as a wrapper built on
' first request and then reused.
Imports DocumentFormat.OpenXml.Packaging
Imports A = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
Public Class BackgroundColor
    Inherits Wrapper(Of A.BackgroundColor)

    Private _schemeColor As SchemeColor

    Public Sub New(document As PresentationDocument, source As A.BackgroundColor)
        MyBase.New(document, source)
    End Sub

    Public ReadOnly Property SchemeColor As SchemeColor
        Get
            ' Only scheme colors are exposed; another kind of color child, or none at all, makes
            ' this return Nothing.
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
