Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    ''' <summary>
    ''' Wraps an SDK effect list and exposes its outer shadow, glow and soft edge as wrappers that
    ''' share this object's Document.
    ''' </summary>
    Public Class EffectList
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.EffectList)
        ''' <summary>
        ''' Both arguments go to the base wrapper, whose Document and Source the three getters below
        ''' use.
        ''' </summary>
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.EffectList)
            MyBase.New(document, source)
        End Sub
        ''' <summary>
        ''' Once set, this cache is returned while Source.OuterShadow is non-Nothing; it is not
        ''' rebuilt if that element is later replaced.
        ''' </summary>
        Private _outerShadow As OuterShadow
        ''' <summary>
        ''' Shadow, glow and soft edge are each wrapped on first read and reused.
        ''' </summary>
        Public ReadOnly Property OuterShadow As OuterShadow
            Get
                ' A missing effect returns Nothing on every read, so callers can test for it
                ' directly.
                If Source.OuterShadow Is Nothing Then
                    Return Nothing
                End If
                ' The presence check comes before the cache, so a removed element yields Nothing
                ' even though the cached wrapper is kept.
                If _outerShadow Is Nothing Then
                    _outerShadow = New OuterShadow(Document, Source.OuterShadow)
                End If
                Return _outerShadow
            End Get
        End Property
        ''' <summary>
        ''' Cache for the Glow property, following the same pattern as the outer shadow.
        ''' </summary>
        Private _grow As Glow
        Public ReadOnly Property Glow As Glow
            Get
                If Source.Glow Is Nothing Then
                    Return Nothing
                End If
                If _grow Is Nothing Then
                    _grow = New Glow(Document, Source.Glow)
                End If
                Return _grow
            End Get
        End Property
        Private _softEdge As SoftEdge
        Public ReadOnly Property SoftEdge As SoftEdge
            Get
                If Source.SoftEdge Is Nothing Then
                    Return Nothing
                End If
                If _softEdge Is Nothing Then
                    _softEdge = New SoftEdge(Document, Source.SoftEdge)
                End If
                Return _softEdge
            End Get
        End Property
    End Class
End Namespace
