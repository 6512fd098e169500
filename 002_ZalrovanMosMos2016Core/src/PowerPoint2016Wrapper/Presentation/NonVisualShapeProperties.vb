' Wraps a shape's non-visual properties, exposing its drawing properties and shape drawing
' properties as wrappers. Each wrapper is created on first access and then reused.
Imports DocumentFormat.OpenXml.Packaging

Imports P = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    Public Class NonVisualShapeProperties
        Inherits Wrapper(Of P.NonVisualShapeProperties)

        Private _nonVisualDrawingProperties As NonVisualDrawingProperties
        Private _nonVisualShapeDrawingProperties As NonVisualShapeDrawingProperties

        Public Sub New(document As PresentationDocument, source As P.NonVisualShapeProperties)
            MyBase.New(document, source)

        End Sub

        Public ReadOnly Property NonVisualDrawingProperties As NonVisualDrawingProperties
            Get
                ' Nothing when the element lacks drawing properties. This check runs on each read,
                ' before the cache is consulted.
                If Source.NonVisualDrawingProperties Is Nothing Then
                    Return Nothing
                End If

                ' Created once, so repeated reads return the same wrapper instance.
                If _nonVisualDrawingProperties Is Nothing Then
                    _nonVisualDrawingProperties = New NonVisualDrawingProperties(Document, Source.NonVisualDrawingProperties)
                End If

                Return _nonVisualDrawingProperties
            End Get
        End Property

        Public ReadOnly Property NonVisualShapeDrawingProperties As NonVisualShapeDrawingProperties
            Get
                ' The shape drawing properties follow the same pattern: absence gives Nothing, and
                ' presence gives one cached wrapper.
                If Source.NonVisualShapeDrawingProperties Is Nothing Then
                    Return Nothing
                End If

                If _nonVisualShapeDrawingProperties Is Nothing Then
                    _nonVisualShapeDrawingProperties = New NonVisualShapeDrawingProperties(Document, Source.NonVisualShapeDrawingProperties)
                End If

                Return _nonVisualShapeDrawingProperties
            End Get
        End Property

    End Class
End Namespace
