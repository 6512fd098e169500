' Wraps a group transform. It exposes the group's own offset and extents, plus the child offset
' and extents that define the coordinate space of the group's children. Each of the four is
' wrapped on first read and cached, and is returned as Nothing while the source lacks it.
Namespace PowerPoint2016Wrapper.Drawing

    Public Class TransformGroup
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.TransformGroup)

        Private _offset As Offset

        Private _extents As Extents

        ''' <summary>
        ''' The child fields describe the rectangle that children's coordinates are expressed in, as
        ''' opposed to the group's placement on the slide.
        ''' </summary>
        Private _childoffset As ChildOffset

        Private _childextents As ChildExtents

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.TransformGroup)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Offset As Offset
            Get

                ' In DrawingML, children map from the child rectangle onto the group rectangle.
                ' With off x=100, ext cx=200, chOff x=0 and chExt cx=100, a child at x=50 lands at
                ' 100+50*200/100=200. This class only exposes these values and performs no
                ' mapping.
                If Source.Offset Is Nothing Then
                    Return Nothing
                End If

                If _offset Is Nothing Then
                    _offset = New Offset(Document, Source.Offset)
                End If

                Return _offset
            End Get
        End Property

        Public ReadOnly Property ChildOffset As ChildOffset
            Get
                If Source.ChildOffset Is Nothing Then
                    Return Nothing
                End If

                If _childoffset Is Nothing Then
                    _childoffset = New ChildOffset(Document, Source.ChildOffset)
                End If

                Return _childoffset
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

        Public ReadOnly Property ChildExtents As ChildExtents
            Get
                If Source.ChildExtents Is Nothing Then
                    Return Nothing
                End If

                If _childextents Is Nothing Then
                    _childextents = New ChildExtents(Document, Source.ChildExtents)
                End If

                Return _childextents
            End Get
        End Property
    End Class

End Namespace
