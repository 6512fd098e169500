' Wraps an effect style reference, exposing its index and a lazily cached wrapper for its scheme
' colour.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class EffectReference
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.EffectReference)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.EffectReference)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property Index As UInt32
            Get
                ' An absent index reads as 0, the same value an explicit index of 0 gives.
                If Source.Index Is Nothing Then
                    Return 0
                End If
                Return Source.Index.Value
            End Get
        End Property
        Private _schemeColor As SchemeColor
        Public ReadOnly Property SchemeColor As SchemeColor
            Get
                ' A missing scheme colour returns Nothing and leaves the cache empty. Once built,
                ' the wrapper is reused.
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
