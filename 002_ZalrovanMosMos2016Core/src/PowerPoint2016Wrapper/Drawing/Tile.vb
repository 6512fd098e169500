' Wraps a tile element of a fill. Its alignment, flip, offsets and ratios are read straight from
' the source attributes on each call. Absent attributes map to defaults instead of raising: the
' enumerations return Nothing and the numbers return 0.
Imports DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing

    Public Class Tile
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Tile)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Tile)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Alignment As RectangleAlignmentValues
            Get
                ' Nothing converts to the default value of the return type, so an absent alignment
                ' reads the same as one holding that default value.
                If Source.Alignment Is Nothing Then
                    Return Nothing
                End If

                Return Source.Alignment.Value
            End Get
        End Property

        Public ReadOnly Property Flip As TileFlipValues
            Get
                ' Same rule as Alignment: a missing flip reads as the type's default value.
                If Source.Flip Is Nothing Then
                    Return Nothing
                End If

                Return Source.Flip.Value
            End Get
        End Property

        Public ReadOnly Property HorizontalOffset As Long
            Get
                ' Absent offsets and ratios all read as 0, which can't be told apart from an
                ' explicit 0.
                If Source.HorizontalOffset Is Nothing Then
                    Return 0
                End If

                Return Source.HorizontalOffset.Value
            End Get
        End Property

        Public ReadOnly Property HorizontalRatio As Long
            Get
                ' The stored ratio widens to Long without loss.
                If Source.HorizontalRatio Is Nothing Then
                    Return 0
                End If

                Return Source.HorizontalRatio.Value
            End Get
        End Property

        Public ReadOnly Property LocalName As String
            Get
                ' LocalName is the element's own tag name, not an attribute; it is returned as is.
                If Source.LocalName Is Nothing Then
                    Return Nothing
                End If

                Return Source.LocalName
            End Get
        End Property

        Public ReadOnly Property VerticalOffset As Long
            Get
                If Source.VerticalOffset Is Nothing Then
                    Return 0
                End If

                Return Source.VerticalOffset.Value
            End Get
        End Property

        Public ReadOnly Property VerticalRatio As Long
            Get
                If Source.VerticalRatio Is Nothing Then
                    Return 0
                End If

                Return Source.VerticalRatio.Value
            End Get
        End Property
    End Class

End Namespace
