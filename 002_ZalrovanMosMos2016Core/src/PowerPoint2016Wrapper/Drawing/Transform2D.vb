' Wraps a 2-D transform, giving its offset and extents as wrappers that are built on first read
' and then reused.
Namespace PowerPoint2016Wrapper.Drawing

    Public Class Transform2D
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Transform2D)

        Private _offset As Offset
        Private _extents As Extents

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Transform2D)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Offset As Offset
            Get
                ' A missing child gives Nothing and leaves the cache empty, so a later read checks
                ' the source again.
                If Source.Offset Is Nothing Then
                    Return Nothing
                End If

                ' Once built, the wrapper stays bound to the element found at that time.
                If _offset Is Nothing Then
                    _offset = New Offset(Document, Source.Offset)
                End If

                Return _offset
            End Get
        End Property

        Public ReadOnly Property Extents As Extents
            Get
                If Source.Extents Is Nothing Then
                    Return Nothing
                End If

                If _extents Is Nothing Then
                    _extents = New Extents(Document, Source.Extents)
                End If

                Return _extents
            End Get
        End Property
    End Class

End Namespace
