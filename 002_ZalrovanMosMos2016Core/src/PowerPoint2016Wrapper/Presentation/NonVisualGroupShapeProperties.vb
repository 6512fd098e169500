' Wraps a group shape's non-visual properties, adding nothing beyond the base wrapper's document
' and source.
Imports P = DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    Public Class NonVisualGroupShapeProperties
        Inherits Wrapper(Of P.NonVisualGroupShapeProperties)

        Public Sub New(document As PresentationDocument, source As P.NonVisualGroupShapeProperties)
            MyBase.New(document, source)
        End Sub
    End Class
End Namespace
