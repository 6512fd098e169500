' Base for wrappers that are themselves lists. It stores the document and the source element, and
' subclasses fill the inherited List with wrapped children in their own constructors.
Namespace PowerPoint2016Wrapper

    Public MustInherit Class ListWrapper(Of T, U)
        Inherits List(Of U)

        Private ReadOnly _document As PresentationDocument
        Private _source As T

        Public Sub New(document As PresentationDocument, source As T)
            ' This constructor adds no items. T has no constraint, so any source type can be
            ' passed.
            _document = document
            _source = source
        End Sub

        Public ReadOnly Property Document As PresentationDocument
            Get
                Return _document
            End Get
        End Property

        Public Property Source As T
            Get
                Return _source
            End Get
            Protected Set(value As T)
                _source = value
            End Set
        End Property

    End Class

End Namespace
