' Wraps a p:spTree and holds one Shape wrapper per direct p:sp child, in document order, as the
' list's items. Three constructors take the tree from a slide, a notes slide or common slide data,
' and each passes its owner into the matching Initialize overload so every Shape is built with
' that owner. Pictures are gathered into a separate list, and group shapes only for slides. Lookup
' methods filter the shape items by preset geometry, placeholder type, name or animation id.
Imports System.Collections.Generic
Imports System.Linq
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation
Imports A = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Presentation
    Public Class ShapeTree
        Inherits ListWrapper(Of DocumentFormat.OpenXml.Presentation.ShapeTree, Shape)

        Public Sub New(document As PresentationDocument, slide As Slide)
            ' MyBase.New must run first, because Source, read by Initialize and the loops below,
            ' is the tree taken from the slide's common slide data.
            MyBase.New(document, slide.Source.CommonSlideData.ShapeTree)
            _slide = slide
            Initialize(slide)

            ' The list is created only when at least one direct p:pic exists, so Pictures stays
            ' Nothing rather than empty for a tree without pictures.
            If Source.Elements(Of DocumentFormat.OpenXml.Presentation.Picture).Count > 0 Then
                _pictures = New List(Of Picture)()
                For Each p As DocumentFormat.OpenXml.Presentation.Picture In Source.Elements(Of DocumentFormat.OpenXml.Presentation.Picture)
                    _pictures.Add(New Picture(document, p))
                Next
            End If

            ' Only the slide constructor collects direct p:grpSp children; for notes slides and
            ' common slide data GroupShapes stays Nothing.
            If Source.Elements(Of DocumentFormat.OpenXml.Presentation.GroupShape).Count > 0 Then
                _groupShapes = New List(Of GroupShape)()
                For Each g As DocumentFormat.OpenXml.Presentation.GroupShape In Source.Elements(Of DocumentFormat.OpenXml.Presentation.GroupShape)
                    _groupShapes.Add(New GroupShape(document, slide, g))
                Next
            End If
        End Sub

        Public Sub New(document As PresentationDocument, notesSlide As NotesSlide)
            MyBase.New(document, notesSlide.Source.CommonSlideData.ShapeTree)
            _notesSlide = notesSlide
            Initialize(notesSlide)

            If Source.Elements(Of DocumentFormat.OpenXml.Presentation.Picture).Count > 0 Then
                _pictures = New List(Of Picture)()
                For Each p As DocumentFormat.OpenXml.Presentation.Picture In Source.Elements(Of DocumentFormat.OpenXml.Presentation.Picture)
                    _pictures.Add(New Picture(document, p))
                Next
            End If
        End Sub

        Public Sub New(document As PresentationDocument, commonSlideData As CommonSlideData)
            MyBase.New(document, commonSlideData.Source.ShapeTree)
            _commonSlideData = commonSlideData
            Initialize(commonSlideData)

            If Source.Elements(Of DocumentFormat.OpenXml.Presentation.Picture).Count > 0 Then
                _pictures = New List(Of Picture)()
                For Each p As DocumentFormat.OpenXml.Presentation.Picture In Source.Elements(Of DocumentFormat.OpenXml.Presentation.Picture)
                    _pictures.Add(New Picture(document, p))
                Next
            End If
        End Sub

        Private ReadOnly _slide As Slide
        Private ReadOnly _notesSlide As NotesSlide
        Private ReadOnly _commonSlideData As CommonSlideData

        ''' <summary>
        ''' Only direct p:sp children are wrapped; shapes nested inside groups are not added to this
        ''' list.
        ''' </summary>
        Private Sub Initialize(slide As Slide)
            For Each sp As DocumentFormat.OpenXml.Presentation.Shape In Source.Elements(Of DocumentFormat.OpenXml.Presentation.Shape)()
                Add(New Shape(Document, slide, sp))
            Next
        End Sub

        Private Sub Initialize(notesSlide As NotesSlide)
            For Each sp As DocumentFormat.OpenXml.Presentation.Shape In Source.Elements(Of DocumentFormat.OpenXml.Presentation.Shape)()
                Add(New Shape(Document, notesSlide, sp))
            Next
        End Sub

        Private Sub Initialize(commonSlideData As CommonSlideData)
            For Each sp As DocumentFormat.OpenXml.Presentation.Shape In Source.Elements(Of DocumentFormat.OpenXml.Presentation.Shape)()
                Add(New Shape(Document, commonSlideData, sp))
            Next
        End Sub


        ''' <summary>
        ''' Shapes without a preset geometry, such as those with custom geometry, are skipped rather
        ''' than compared.
        ''' </summary>
        Public Function GetByPresetGeometry(preset As A.ShapeTypeValues) As IEnumerable(Of Shape)
            Return Me.Where(Function(s) s.ShapeProperties.PresetGeometry IsNot Nothing AndAlso s.ShapeProperties.PresetGeometry.Preset = preset)
        End Function

        ''' <summary>
        ''' Returns every matching shape lazily; callers such as Slide.SlideTitle take the first.
        ''' </summary>
        Public Function GetByPlaceHolderType(type As PlaceholderValues) As IEnumerable(Of Shape)
            Return Me.Where(Function(s) s.PlaceHolderType = type)
        End Function

        ''' <summary>
        ''' Returns the first shape whose Name equals name exactly, compared ordinally and
        ''' case-sensitively; name must not be Nothing because Equals is called on it. Only shapes
        ''' are searched, not pictures or groups.
        ''' </summary>
        Public Function GetShapeByName(name As String) As Shape
            Return Me.FirstOrDefault(Function(s) name.Equals(s.Name))
        End Function

        ''' <summary>
        ''' Returns Nothing when the tree has no pictures, since the list is then never created.
        ''' </summary>
        Public Function GetPictureByName(name As String) As Picture
            If Pictures Is Nothing Then Return Nothing
            Return Pictures.FirstOrDefault(Function(p) name.Equals(p.Name))
        End Function

        ''' <summary>
        ''' Compares against each shape's AnimationId; ShapeTarget.Shape uses this to resolve the id
        ''' carried by an animation target.
        ''' </summary>
        Public Function GetShapeById(AnimationId As String) As Shape
            Return Me.FirstOrDefault(Function(s) AnimationId.Equals(s.AnimationId))
        End Function

        Public Function GetPictureById(AnimationId As String) As Picture
            If Pictures Is Nothing Then Return Nothing
            Return Pictures.FirstOrDefault(Function(p) AnimationId.Equals(p.AnimationId))
        End Function

        ''' <summary>
        ''' Wraps each mc:AlternateContent directly under the tree (the way ink drawings are
        ''' stored), in tree order. Empty when there is none.
        ''' </summary>
        Public Function GetAlternateContent() As IEnumerable(Of OpenXml.AlternateContent)
            ' ToList runs the wrapping now, so the result is a fixed snapshot of the current
            ' children.
            Return Source.Elements(Of DocumentFormat.OpenXml.AlternateContent)().Select(Function(ac) New OpenXml.AlternateContent(Document, ac)).ToList()
        End Function

        Private ReadOnly _pictures As List(Of Picture)
        Public ReadOnly Property Pictures As IEnumerable(Of Picture)
            Get
                Return _pictures
            End Get
        End Property

        Private ReadOnly _groupShapes As List(Of GroupShape)
        Public ReadOnly Property GroupShapes As IEnumerable(Of GroupShape)
            Get
                Return _groupShapes
            End Get
        End Property
    End Class
End Namespace
