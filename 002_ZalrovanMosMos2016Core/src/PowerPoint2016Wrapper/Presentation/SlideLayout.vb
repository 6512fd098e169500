Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    Public Class SlideLayout
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.SlideLayout)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Presentation.SlideLayout)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Name As String
            Get
                ' The layout's p:cSld may omit the name attribute. Returns Nothing when it is
                ' absent.
                Return Source.CommonSlideData.Name?.Value
            End Get
        End Property
    End Class
End Namespace
