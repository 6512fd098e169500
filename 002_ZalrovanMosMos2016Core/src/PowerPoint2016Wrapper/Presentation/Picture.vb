' Wraps a picture on a slide. Its non-visual properties, blip fill and shape properties are each
' wrapped on first access and cached, and each returns Nothing while the element lacks it.
' AnimationId, Name and Title instead read the picture's drawing id, name and title straight from
' the underlying element on every call. They give Nothing whenever any link in that chain is
' missing.
Imports DocumentFormat.OpenXml.Packaging

Imports D = DocumentFormat.OpenXml.Drawing
Imports P = DocumentFormat.OpenXml.Presentation


Namespace PowerPoint2016Wrapper.Presentation


    Public Class Picture
        Inherits Wrapper(Of P.Picture)

        Private _nonVisualPictureProperties As NonVisualPictureProperties

        Private _blipFill As BlipFill

        Private _shapeProperties As ShapeProperties


        Public Sub New(document As PresentationDocument, source As P.Picture)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property NonVisualPictureProperties As NonVisualPictureProperties
            Get
                ' The absence check runs before the cache, so nothing is stored for a missing
                ' element.
                If Source.NonVisualPictureProperties Is Nothing Then
                    Return Nothing
                End If

                ' Created once; later reads return the same instance.
                If _nonVisualPictureProperties Is Nothing Then
                    _nonVisualPictureProperties = New NonVisualPictureProperties(Document, Source.NonVisualPictureProperties)
                End If

                Return _nonVisualPictureProperties
            End Get
        End Property

        Public ReadOnly Property BlipFill As BlipFill
            Get
                ' The blip fill and shape properties below follow the same check-then-cache order.
                If Source.BlipFill Is Nothing Then
                    Return Nothing
                End If

                If _blipFill Is Nothing Then
                    _blipFill = New BlipFill(Document, Source.BlipFill)
                End If

                Return _blipFill
            End Get
        End Property

        Public ReadOnly Property ShapeProperties As ShapeProperties
            Get
                If Source.ShapeProperties Is Nothing Then
                    Return Nothing
                End If

                If _shapeProperties Is Nothing Then
                    _shapeProperties = New ShapeProperties(Document, Source.ShapeProperties)
                End If

                Return _shapeProperties
            End Get
        End Property


        Public ReadOnly Property AnimationId As String
            Get
                ' Walks from the picture through the non-visual properties and drawing properties
                ' to the id, checking each in turn; a picture whose drawing id is 7 returns "7".
                If Source.NonVisualPictureProperties Is Nothing Then
                    Return Nothing
                End If

                If Source.NonVisualPictureProperties.NonVisualDrawingProperties Is Nothing Then
                    Return Nothing
                End If

                If Source.NonVisualPictureProperties.NonVisualDrawingProperties.Id Is Nothing Then
                    Return Nothing
                End If

                Return Source.NonVisualPictureProperties.NonVisualDrawingProperties.Id.Value.ToString()
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                ' Follows the same chain as AnimationId, ending at the name attribute.
                If Source.NonVisualPictureProperties Is Nothing Then
                    Return Nothing
                End If

                If Source.NonVisualPictureProperties.NonVisualDrawingProperties Is Nothing Then
                    Return Nothing
                End If

                If Source.NonVisualPictureProperties.NonVisualDrawingProperties.Name Is Nothing Then
                    Return Nothing
                End If

                Return Source.NonVisualPictureProperties.NonVisualDrawingProperties.Name.Value.ToString()
            End Get
        End Property

        Public ReadOnly Property Title As String
            Get
                ' Follows the same chain, ending at the title attribute; a picture with no title
                ' gives Nothing rather than an empty string.
                If Source.NonVisualPictureProperties Is Nothing Then
                    Return Nothing
                End If

                If Source.NonVisualPictureProperties.NonVisualDrawingProperties Is Nothing Then
                    Return Nothing
                End If

                If Source.NonVisualPictureProperties.NonVisualDrawingProperties.Title Is Nothing Then
                    Return Nothing
                End If

                Return Source.NonVisualPictureProperties.NonVisualDrawingProperties.Title.Value.ToString()
            End Get
        End Property
    End Class
End Namespace
