' Wraps a font style reference, exposing which theme font collection it points at and a lazily
' cached scheme-colour wrapper.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class FontReference
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.FontReference)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.FontReference)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property Index As Global.DocumentFormat.OpenXml.Drawing.FontCollectionIndexValues
            Get
                If Source.Index Is Nothing Then
                    ' Unlike the numeric references, an absent index falls back to the None member
                    ' rather than 0, so absence maps to an explicit "no collection" value.
                    Return Global.DocumentFormat.OpenXml.Drawing.FontCollectionIndexValues.None
                End If
                Return Source.Index.Value
            End Get
        End Property
        Private _schemeColor As SchemeColor
        Public ReadOnly Property SchemeColor As SchemeColor
            Get
                ' A missing colour returns Nothing and is not cached. Otherwise one wrapper is
                ' built and reused.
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
