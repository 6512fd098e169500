' Builds a list wrapper that holds a wrapper for each extension entry under a picture's extension
' list, eagerly, when constructed.
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class BlipExtensionList
        Inherits ListWrapper(Of global.DocumentFormat.OpenXml.Drawing.BlipExtensionList, BlipExtension)

        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.BlipExtensionList)
            MyBase.New(document, source)
            ' Children are wrapped in document order, so a list index matches the entry's position
            ' in the XML. An empty list element yields an empty list.
            For Each child As global.DocumentFormat.OpenXml.Drawing.BlipExtension In source.Elements(Of global.DocumentFormat.OpenXml.Drawing.BlipExtension)()
                MyBase.Add(New BlipExtension(document, child))
            Next
        End Sub
    End Class
End Namespace
