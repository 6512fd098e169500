' Wraps a p:sld and builds its main parts eagerly in the constructor: comment list, shape tree,
' graphic frames, layout, transition and common slide data, plus the first alternate content and
' the timing tree when present. Read-only properties return those stored wrappers, while the notes
' slide is wrapped lazily from the slide part. Title, centered title and slide number come from
' the first placeholder of the matching type in the shape tree, and text search scans the same
' tree.
Imports System.Collections.Generic
Imports System.Linq
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
    Public Class Slide
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.Slide)

        Public Sub New(document As PresentationDocument, slide As DocumentFormat.OpenXml.Presentation.Slide)
            ' Must run first: CommentList, ShapeTree and GraphicFrames receive Me and read the
            ' slide through Source, which the base constructor sets.
            MyBase.New(document, slide)
            _commentList = New CommentList(document, Me)
            _shapeTree = New ShapeTree(document, Me)
            _graphicFrames = New GraphicFrames(document, Me)
            ' The layout comes from the slide part's related layout part, not from the slide XML
            ' itself.
            _slideLayout = New SlideLayout(document, GetSlideLayoutSource(slide))
            ' Transition is wrapped whatever its value; alternate content and timing below are
            ' wrapped only when present, so those two properties may return Nothing.
            _transition = New Transition(document, Source.Transition)
            _commonSlideData = New CommonSlideData(document, Source.CommonSlideData)

            If Source.Elements(Of DocumentFormat.OpenXml.AlternateContent).Count > 0 Then
                _alternateContent = New OpenXml.AlternateContent(document, Source.Elements(Of DocumentFormat.OpenXml.AlternateContent).FirstOrDefault)
            End If

            If Source.Timing IsNot Nothing Then
                _timing = New Timing(document, Source.Timing)
            End If
        End Sub

        Private ReadOnly _commentList As CommentList
        Public ReadOnly Property CommentList As CommentList
            Get
                Return _commentList
            End Get
        End Property

        Private ReadOnly _shapeTree As ShapeTree
        Public ReadOnly Property ShapeTree As ShapeTree
            Get
                Return _shapeTree
            End Get
        End Property

        Private ReadOnly _graphicFrames As GraphicFrames
        Public ReadOnly Property GraphicFrames As GraphicFrames
            Get
                Return _graphicFrames
            End Get
        End Property

        Private ReadOnly _commonSlideData As CommonSlideData
        Public ReadOnly Property CommonSlideData As CommonSlideData
            Get
                Return _commonSlideData
            End Get
        End Property

        Private ReadOnly _slideLayout As SlideLayout
        Public ReadOnly Property SlideLayout As SlideLayout
            Get
                Return _slideLayout
            End Get
        End Property

        Private ReadOnly _alternateContent As OpenXml.AlternateContent
        Public ReadOnly Property AlternateContent As OpenXml.AlternateContent
            Get
                Return _alternateContent
            End Get
        End Property

        Private ReadOnly _timing As Timing
        Public ReadOnly Property Timing As Timing
            Get
                Return _timing
            End Get
        End Property

        Public ReadOnly Property Show As Boolean
            Get
                ' An absent show attribute means the slide is shown, so the default is True;
                ' ShowMasterShapes follows the same rule.
                Return If(Source.Show IsNot Nothing, Source.Show.Value, True)
            End Get
        End Property

        Public ReadOnly Property ShowMasterShapes As Boolean
            Get
                Return If(Source.ShowMasterShapes IsNot Nothing, Source.ShowMasterShapes.Value, True)
            End Get
        End Property

        Private _transition As Transition
        Public ReadOnly Property Transition As Transition
            Get
                Return _transition
            End Get
        End Property

        Private _notesSlide As NotesSlide
        Public ReadOnly Property NotesSlide As NotesSlide
            Get
                ' Returns Nothing when the slide part has no related notes part; otherwise the
                ' wrapper is built once on first read.
                If Source.SlidePart.NotesSlidePart Is Nothing Then
                    Return Nothing
                Else
                    If _notesSlide Is Nothing Then
                        _notesSlide = New NotesSlide(Document, Source.SlidePart.NotesSlidePart.NotesSlide)
                    End If
                    Return _notesSlide
                End If
            End Get
        End Property

        Public ReadOnly Property SlideTitle As String
            Get
                If ShapeTree Is Nothing Then Return Nothing
                ' Takes the first title placeholder in shape-tree order, so a slide with several
                ' returns the earliest; CenteredTitle does the same for centered-title
                ' placeholders.
                Dim sp As Shape = ShapeTree.GetByPlaceHolderType(PlaceholderValues.Title).FirstOrDefault
                Return If(sp Is Nothing, Nothing, sp.Text)
            End Get
        End Property

        Public ReadOnly Property CenteredTitle() As String
            Get
                If ShapeTree Is Nothing Then Return Nothing
                Dim sp As Shape = ShapeTree.GetByPlaceHolderType(PlaceholderValues.CenteredTitle).FirstOrDefault
                Return If(sp Is Nothing, Nothing, sp.Text)
            End Get
        End Property

        Public ReadOnly Property SlideNumber As String
            Get
                If ShapeTree Is Nothing Then Return Nothing
                Dim sp As Shape = ShapeTree.GetByPlaceHolderType(PlaceholderValues.SlideNumber).FirstOrDefault
                ' Reads InnerText rather than Text, unlike the two title properties.
                Return If(sp Is Nothing, Nothing, sp.InnerText)
            End Get
        End Property

        Public ReadOnly Property ExtendedParts As IEnumerable(Of ExtendedPart)
            Get
                Dim result As New List(Of ExtendedPart)
                ' Keeps only the slide part's child parts of type ExtendedPart; the list is
                ' rebuilt on every read.
                For Each p As IdPartPair In Source.SlidePart.Parts
                    If TypeOf p.OpenXmlPart Is ExtendedPart Then
                        result.Add(CType(p.OpenXmlPart, ExtendedPart))
                    End If
                Next
                Return result
            End Get
        End Property

        Private Function GetSlideLayoutSource(slide As DocumentFormat.OpenXml.Presentation.Slide) As DocumentFormat.OpenXml.Presentation.SlideLayout
            Return CType(slide.SlidePart.SlideLayoutPart.RootElement, DocumentFormat.OpenXml.Presentation.SlideLayout)
        End Function


        ''' <summary>
        ''' With isLike True a shape matches when its Text contains text, otherwise only on exact
        ''' equality; both compare ordinally and case-sensitively. For example, text "Intro" with
        ''' isLike True matches a shape reading "Introduction", but with isLike False it does not.
        ''' The first match in tree order wins.
        ''' </summary>
        Public Function GetShapeByText(text As String, isLike As Boolean) As Shape
            If ShapeTree Is Nothing Then Return Nothing
            If isLike Then
                Return ShapeTree.FirstOrDefault(Function(s) s.Text.Contains(text))
            Else
                Return ShapeTree.FirstOrDefault(Function(s) s.Text.Equals(text))
            End If
        End Function
    End Class
End Namespace
