Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    ''' <summary>
    ''' Holds one GridColumn wrapper per gridCol child, filled eagerly, so a grid with three gridCol
    ''' children yields three items.
    ''' </summary>
    Public Class TableGrid
        Inherits ListWrapper(Of OpenXmlDrawing.TableGrid, GridColumn)

        Public Sub New(ByVal document As PresentationDocument, ByVal source As OpenXmlDrawing.TableGrid)
            MyBase.New(document, source)

            ' Columns are added in document order, one for each gridCol child.
            For Each s As OpenXmlDrawing.GridColumn In source.Elements(Of OpenXmlDrawing.GridColumn)
                ' This loop runs once, at construction, so gridCol children added to the source
                ' later are not added by it.
                Add(New GridColumn(document, s))
            Next
        End Sub

    End Class
End Namespace
