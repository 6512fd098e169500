' Wraps one slide comment, exposing its author id, index, text, position and extension list. The
' text wrapper is built in the constructor. The position and extension list are wrapped lazily and
' cached after their first read. The numeric attributes are read from the element on every call.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.P15

Namespace PowerPoint2016Wrapper.Presentation
    Public Class Comment
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.Comment)
        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.Comment)
            MyBase.New(document, source)
            ' Without a text child the field stays Nothing for the lifetime of this wrapper.
            If source.Text IsNot Nothing Then
                _text = New Text(document, source.Text)
            End If
        End Sub

        Public ReadOnly Property AuthorId As UInt32
            Get
                ' UInt32 is a value type, so a missing author id reads as 0, the same as an
                ' explicit 0.
                If Source.AuthorId Is Nothing Then
                    Return Nothing
                End If
                Return Source.AuthorId.Value
            End Get
        End Property

        Private ReadOnly _text As Text
        Public ReadOnly Property Text As Text
            Get
                Return _text
            End Get
        End Property

        Private _position As Position
        Public ReadOnly Property Position As Position
            Get
                ' Presence is rechecked on every read, and the cached wrapper is reused only while
                ' the element still has a position.
                If Source.Position Is Nothing Then
                    Return Nothing
                End If
                If _position Is Nothing Then
                    _position = New Position(Document, Source.Position)
                End If
                Return _position
            End Get
        End Property

        Public ReadOnly Property Index As UInt32
            Get
                ' As with AuthorId, a missing index comes back as 0.
                If Source.Index Is Nothing Then
                    Return Nothing
                End If
                Return Source.Index.Value
            End Get
        End Property

        Private _commentExtensionList As CommentExtensionList
        Public ReadOnly Property CommentExtensionList As CommentExtensionList
            Get
                If Source.CommentExtensionList Is Nothing Then
                    Return Nothing
                End If
                If _commentExtensionList Is Nothing Then
                    _commentExtensionList = New CommentExtensionList(Document, Source.CommentExtensionList)
                End If
                Return _commentExtensionList
            End Get
        End Property

    End Class
End Namespace
