' Wraps a slide's common data element and exposes its shape tree and optional background as
' wrapper objects. Both wrappers are built once in the constructor and returned unchanged by the
' read-only properties.
Imports DocumentFormat.OpenXml.Packaging

Imports D = DocumentFormat.OpenXml.Drawing
Imports P = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    Public Class CommonSlideData
        Inherits Wrapper(Of P.CommonSlideData)

        Private ReadOnly _shapeTree As ShapeTree
        Private ReadOnly _background As Background


        Public Sub New(document As PresentationDocument, source As P.CommonSlideData)
            MyBase.New(document, source)

            ' The shape tree is always built, and it receives this wrapper rather than the raw
            ' element, so it reads its shapes through this object.
            _shapeTree = New ShapeTree(document, Me)

            ' Background stays Nothing when the element has no background, so callers must check
            ' it before use.
            If source.Background IsNot Nothing Then _background = New Background(document, source.Background)
        End Sub

        Public ReadOnly Property Background As Background
            Get
                Return _background
            End Get
        End Property

        Public ReadOnly Property ShapeTree As ShapeTree
            Get
                Return _shapeTree
            End Get
        End Property
    End Class
End Namespace
