' Wraps a chart user-shapes element and keeps the slide it belongs to; the slide is stored, but no
' member here reads it.
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Namespace PowerPoint2016Wrapper.Charts
Public Class UserShapes
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.UserShapes)

    Private ReadOnly _slide As Slide

    Public Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.Charts.UserShapes)
        MyBase.New(document, source)
        _slide = slide
    End Sub
End Class
End Namespace
