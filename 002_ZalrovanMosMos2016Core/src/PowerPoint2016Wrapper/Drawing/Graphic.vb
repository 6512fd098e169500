' Wraps a graphic element and builds its GraphicData wrapper at once, passing the owning slide
' down so that chart references can be resolved against that slide's parts.
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Table = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Table

Namespace PowerPoint2016Wrapper.Drawing
    Public Class Graphic
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Graphic)

        Private ReadOnly _slide As Slide
        Private ReadOnly _graphicData As GraphicData

        Public Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.Graphic)
            MyBase.New(document, source)
            ' The slide is kept because GraphicData needs the slide's part relationships to find
            ' chart parts.
            _slide = slide

            ' With no graphic data child, the GraphicData property stays Nothing.
            If source.GraphicData IsNot Nothing Then _graphicData = New GraphicData(document, slide, source.GraphicData)
        End Sub

        Public ReadOnly Property GraphicData As GraphicData
            Get
                Return _graphicData
            End Get
        End Property
    End Class
End Namespace
