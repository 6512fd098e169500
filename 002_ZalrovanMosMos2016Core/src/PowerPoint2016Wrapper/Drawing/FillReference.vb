' Wraps a fill style reference, exposing its index and a lazily cached scheme-colour wrapper.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class FillReference
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.FillReference)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.FillReference)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property Index As UInt32
            Get
                ' An absent index reads as 0, which cannot be told apart from an explicit 0.
                If Source.Index Is Nothing Then
                    Return 0
                End If
                Return Source.Index.Value
            End Get
        End Property
        Private _schemeColor As SchemeColor
        Public ReadOnly Property SchemeColor As SchemeColor
            Get
                ' Presence is checked first, so a missing colour returns Nothing without touching
                ' the cache. A present colour is wrapped once and reused.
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
