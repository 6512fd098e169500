' Wraps a graphic frame on a slide, building its non-visual properties, transform and graphic
' wrappers once in the constructor and passing the owning slide to each. AnimationId exposes the
' frame's drawing id attribute as a string.
Imports D = DocumentFormat.OpenXml.Drawing
Imports P = DocumentFormat.OpenXml.Presentation


Namespace PowerPoint2016Wrapper.Presentation
    Public Class GraphicFrame
        Inherits Wrapper(Of P.GraphicFrame)

        Private ReadOnly _slide As Slide

        Private ReadOnly _nonVisualGraphicFrameProperties As NonVisualGraphicFrameProperties

        Private ReadOnly _transform As Transform

        Private ReadOnly _graphic As Drawing.Graphic

        Public Sub New(document As PresentationDocument, slide As Slide, source As P.GraphicFrame)
            MyBase.New(document, source)

            ' The slide is stored here and also handed to every child wrapper, so each one can
            ' reach the slide it sits on.
            _slide = slide

            ' Each child wrapper is created only when its element exists; a missing element leaves
            ' the matching property Nothing.
            If Source.NonVisualGraphicFrameProperties IsNot Nothing Then
                _nonVisualGraphicFrameProperties = New NonVisualGraphicFrameProperties(document, slide, Source.NonVisualGraphicFrameProperties)
            End If

            If Source.Transform IsNot Nothing Then
                _transform = New Transform(document, slide, Source.Transform)
            End If

            If Source.Graphic IsNot Nothing Then
                _graphic = New Drawing.Graphic(document, slide, Source.Graphic)
            End If
        End Sub

        Public ReadOnly Property NonVisualGraphicFrameProperties As NonVisualGraphicFrameProperties
            Get
                Return _nonVisualGraphicFrameProperties
            End Get
        End Property

        Public ReadOnly Property Transform As Transform
            Get
                Return _transform
            End Get
        End Property

        Public ReadOnly Property Graphic As Drawing.Graphic
            Get
                Return _graphic
            End Get
        End Property


        Public ReadOnly Property AnimationId As String
            Get
                ' Returns Nothing when either the non-visual frame properties or their drawing
                ' properties are missing. Otherwise the numeric id becomes text, so an id of 5
                ' becomes "5".
                If Source.NonVisualGraphicFrameProperties Is Nothing Then
                    Return Nothing
                End If

                If Source.NonVisualGraphicFrameProperties.NonVisualDrawingProperties Is Nothing Then
                    Return Nothing
                End If

                Return Source.NonVisualGraphicFrameProperties.NonVisualDrawingProperties.Id.Value.ToString()
            End Get
        End Property
    End Class
End Namespace
