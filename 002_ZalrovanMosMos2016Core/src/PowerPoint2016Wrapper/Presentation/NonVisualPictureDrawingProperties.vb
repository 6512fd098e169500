' Wraps a picture's non-visual drawing properties, adding nothing beyond the base wrapper's
' document and source.
Imports DocumentFormat.OpenXml.Packaging

Imports P = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    Public Class NonVisualPictureDrawingProperties
        Inherits Wrapper(Of P.NonVisualPictureDrawingProperties)

        Public Sub New(document As PresentationDocument, source As P.NonVisualPictureDrawingProperties)
            MyBase.New(document, source)
        End Sub
    End Class
End Namespace
