' Wraps a p:spTgt animation target and resolves what it points at: a shape id, an optional graphic
' element, an optional paragraph range inside the text element, and the shape itself. The shape is
' found by walking up to the enclosing slide and searching that slide's shape tree for a shape
' whose AnimationId equals the target's id.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    Public Class ShapeTarget
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.ShapeTarget)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Presentation.ShapeTarget)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property ShapeId As String
            Get
                Return If(Source.ShapeId Is Nothing, Nothing, Source.ShapeId.Value)
            End Get
        End Property

        Public ReadOnly Property GraphicElement As GraphicElement
            Get
                ' Builds a new wrapper on every read; nothing is cached here.
                Return If(Source.GraphicElement Is Nothing, Nothing, New GraphicElement(Document, Source.GraphicElement))
            End Get
        End Property

        Public ReadOnly Property ParagraphIndexRange As ParagraphIndexRange
            Get
                Return If(Source.TextElement Is Nothing, Nothing, If(Source.TextElement.Elements(Of DocumentFormat.OpenXml.Presentation.ParagraphIndexRange).FirstOrDefault Is Nothing, Nothing, New ParagraphIndexRange(Document, Source.TextElement.Elements(Of DocumentFormat.OpenXml.Presentation.ParagraphIndexRange).FirstOrDefault)))
            End Get
        End Property

        Public ReadOnly Property Shape As Shape
            Get
                If Source.ShapeId Is Nothing Then
                    Return Nothing
                Else
                    ' Wraps the nearest ancestor slide afresh, which rebuilds that slide's shape
                    ' tree and other children on each read.
                    Dim slide As New Slide(Document, Source.Ancestors(Of DocumentFormat.OpenXml.Presentation.Slide).FirstOrDefault)
                    Return slide.ShapeTree.GetShapeById(Source.ShapeId)
                End If
            End Get
        End Property
    End Class
End Namespace
