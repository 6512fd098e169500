' Wraps a graphic frame's non-visual properties and keeps the slide it belongs to; it exposes no
' values beyond the base wrapper.
Imports DocumentFormat.OpenXml.Packaging

Imports P = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    Public Class NonVisualGraphicFrameProperties
        Inherits Wrapper(Of P.NonVisualGraphicFrameProperties)

        Private ReadOnly _slide As Slide

        Public Sub New(document As PresentationDocument, slide As Slide, source As P.NonVisualGraphicFrameProperties)
            MyBase.New(document, source)
            _slide = slide
        End Sub
    End Class
End Namespace
