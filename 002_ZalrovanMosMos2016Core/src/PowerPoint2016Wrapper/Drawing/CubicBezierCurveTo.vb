' Wraps a cubic Bezier path command and exposes its point children as a list of Point wrappers,
' built on first access.
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class CubicBezierCurveTo
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.CubicBezierCurveTo)
        Private _points As IEnumerable(Of Point)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.CubicBezierCurveTo)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property Points As IEnumerable(Of Point)
            Get
                ' With no Point child, the cache is set to a fresh empty list on every call.
                ' Otherwise the wrappers are built once and reused.
                If Source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Point) Is Nothing Then
                    _points = New List(Of Point)
                End If
                If _points Is Nothing Then
                    ' ConvertAll keeps document order, so index 0 is the first point.
                    _points = Source.Elements(Of DocumentFormat.OpenXml.Drawing.Point).ToList.ConvertAll(Function(s As DocumentFormat.OpenXml.Drawing.Point) New Point(Document, s))
                End If
                Return _points
            End Get
        End Property
    End Class
End Namespace
