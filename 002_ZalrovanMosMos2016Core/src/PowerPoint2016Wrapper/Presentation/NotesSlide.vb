' Wraps a notes slide and builds its shape tree once in the constructor, handing the tree this
' wrapper so it reads from the notes slide.
Imports P = DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    Public Class NotesSlide
        Inherits Wrapper(Of P.NotesSlide)

        Private ReadOnly _shapeTree As ShapeTree


        Public Sub New(document As PresentationDocument, notesSlide As P.NotesSlide)
            MyBase.New(document, notesSlide)

            _shapeTree = New ShapeTree(document, Me)
        End Sub

        Public ReadOnly Property ShapeTree As ShapeTree
            Get
                Return _shapeTree
            End Get
        End Property

        Private Function GetSlideLayoutSource(slide As P.Slide) As P.SlideLayout
            Return slide.SlidePart.SlideLayoutPart.RootElement
        End Function
    End Class
End Namespace
