' Wraps a group shape on a slide and builds wrappers for its direct child shapes and pictures once
' in the constructor. The non-visual group properties are wrapped on first access and cached.
' AnimationId and Name read the group's drawing id and name straight from the underlying element
' on every call.
Imports DocumentFormat.OpenXml.Drawing

Imports DocumentFormat.OpenXml.Packaging


Imports D = DocumentFormat.OpenXml.Drawing
Imports P = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    Public Class GroupShape
        Inherits Wrapper(Of P.GroupShape)

        Private ReadOnly _slide As Slide

        Private _nonVisualGroupShapeProperties As NonVisualGroupShapeProperties
        ''' <summary>
        ''' Stays Nothing, not an empty list, when the group has no direct child shapes.
        ''' </summary>
        Private _shapes As List(Of Shape)
        ''' <summary>
        ''' Stays Nothing, not an empty list, when the group has no direct child pictures.
        ''' </summary>
        Private _pictures As List(Of Picture)

        Public Sub New(document As PresentationDocument, slide As Slide, source As P.GroupShape)
            MyBase.New(document, source)

            _slide = slide
            ' The list is created only when at least one shape is present, so Shapes returns
            ' Nothing for a group with none. Shapes nested in inner groups are not collected.
            If (0 < (From item As P.Shape In Source.Elements(Of P.Shape)()
                     Select item).Count()) Then

                _shapes = New List(Of Shape)

                ' Each shape receives the slide, while the pictures below are built without it.
                For Each shape In Source.Elements(Of P.Shape)()
                    _shapes.Add(New Shape(document, slide, shape))
                Next
            End If

            If (0 < (From item As P.Picture In Source.Elements(Of P.Picture)()
                     Select item).Count()) Then

                _pictures = New List(Of Picture)

                For Each picture In Source.Elements(Of P.Picture)()
                    _pictures.Add(New Picture(document, picture))
                Next
            End If
        End Sub

        Public ReadOnly Property Slide As Slide
            Get
                Return _slide
            End Get
        End Property

        Public ReadOnly Property NonVisualGroupShapeProperties As NonVisualGroupShapeProperties
            Get
                ' Nothing when the group has no non-visual properties; otherwise the wrapper is
                ' built once and reused.
                If Source.NonVisualGroupShapeProperties Is Nothing Then
                    Return Nothing
                End If

                If _nonVisualGroupShapeProperties Is Nothing Then
                    _nonVisualGroupShapeProperties = New NonVisualGroupShapeProperties(Document, Source.NonVisualGroupShapeProperties)
                End If

                Return _nonVisualGroupShapeProperties
            End Get
        End Property

        Public ReadOnly Property Shapes As IEnumerable(Of Shape)
            Get
                Return _shapes
            End Get
        End Property

        Public ReadOnly Property Pictures As IEnumerable(Of Picture)
            Get
                Return _pictures
            End Get
        End Property

        Public ReadOnly Property AnimationId As String
            Get
                ' Each link of the chain is checked, so a group missing its non-visual properties,
                ' drawing properties or id gives Nothing instead of failing. A group with id 4
                ' returns "4".
                If Source.NonVisualGroupShapeProperties Is Nothing Then
                    Return Nothing
                End If

                If Source.NonVisualGroupShapeProperties.NonVisualDrawingProperties Is Nothing Then
                    Return Nothing
                End If

                If Source.NonVisualGroupShapeProperties.NonVisualDrawingProperties.Id Is Nothing Then
                    Return Nothing
                End If

                Return Source.NonVisualGroupShapeProperties.NonVisualDrawingProperties.Id.Value.ToString()
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                ' Applies the same null checks as AnimationId, this time ending at the name
                ' attribute.
                If Source.NonVisualGroupShapeProperties Is Nothing Then
                    Return Nothing
                End If

                If Source.NonVisualGroupShapeProperties.NonVisualDrawingProperties Is Nothing Then
                    Return Nothing
                End If

                If Source.NonVisualGroupShapeProperties.NonVisualDrawingProperties.Name Is Nothing Then
                    Return Nothing
                End If

                Return Source.NonVisualGroupShapeProperties.NonVisualDrawingProperties.Name.Value.ToString()
            End Get
        End Property

    End Class
End Namespace
