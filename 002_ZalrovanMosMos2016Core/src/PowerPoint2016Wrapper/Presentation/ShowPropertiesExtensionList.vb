Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    ''' <summary>
    ''' List wrapper whose items are filled only once, in the constructor, from the source element's
    ''' children.
    ''' </summary>
    Public Class ShowPropertiesExtensionList
        Inherits ListWrapper(Of DocumentFormat.OpenXml.Presentation.ShowPropertiesExtensionList, ShowPropertiesExtension)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Presentation.ShowPropertiesExtensionList)
            MyBase.New(document, source)

            ' One wrapper per direct child extension, in document order.
            For Each p As DocumentFormat.OpenXml.Presentation.ShowPropertiesExtension In source.Elements(Of DocumentFormat.OpenXml.Presentation.ShowPropertiesExtension)()
                ' Each item shares the list's document; a source with no ShowPropertiesExtension
                ' children leaves the list empty.
                Add(New ShowPropertiesExtension(document, p))
            Next
        End Sub
    End Class
End Namespace
