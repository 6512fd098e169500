' Collects every graphic frame that is a direct child of a slide's shape tree into a list at
' construction time, wrapping each one with the slide it belongs to.
Imports DocumentFormat.OpenXml.Packaging

Imports P = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    Public Class GraphicFrames
        Inherits VirtualListWrapper(Of GraphicFrame)

        Private ReadOnly _slide As Slide

        Public Sub New(document As PresentationDocument, slide As Slide)
            MyBase.New(document)

            _slide = slide

            Call Initialize(slide)
        End Sub

        Private Sub Initialize(slide As Slide)
            ' Elements reads only direct children, so frames inside group shapes are not included.
            For Each s In slide.Source.CommonSlideData.ShapeTree.Elements(Of P.GraphicFrame)()
                MyBase.Add(New GraphicFrame(Document, slide, s))
            Next
        End Sub
    End Class
End Namespace
