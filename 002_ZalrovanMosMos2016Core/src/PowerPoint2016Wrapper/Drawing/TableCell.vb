Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    ''' <summary>
    ''' Wraps a table cell and builds wrappers for its text body and cell properties on demand.
    ''' </summary>
    Public Class TableCell
        Inherits Wrapper(Of OpenXmlDrawing.TableCell)

        Public Sub New(ByVal document As PresentationDocument, ByVal source As OpenXmlDrawing.TableCell)
            MyBase.New(document, source)
        End Sub

#Region "Fields"
        ''' <summary>
        ''' Both caches start as Nothing and are filled by the first read of the matching property
        ''' that finds a source element.
        ''' </summary>
        Private _tableCellProperties As TableCellProperties
        Private _textBody As TextBody
#End Region

#Region "Properties"
        ''' <summary>
        ''' Built on first read and cached. Returns Nothing when the cell has no text body.
        ''' TableCellProperties follows the same rule.
        ''' </summary>
        Public ReadOnly Property TextBody As TextBody
            Get
                ' The source is checked before the cache on each read, so a text body removed from
                ' the source after caching makes this return Nothing.
                If Source.TextBody Is Nothing Then Return Nothing
                If _textBody Is Nothing Then
                    ' The cell's Document is passed down so the nested wrapper refers to the same
                    ' presentation.
                    _textBody = New TextBody(Document, Source.TextBody)
                End If
                Return _textBody
            End Get
        End Property

        Public ReadOnly Property TableCellProperties As TableCellProperties
            Get
                If Source.TableCellProperties Is Nothing Then Return Nothing
                If _tableCellProperties Is Nothing Then
                    _tableCellProperties = New TableCellProperties(Document, Source.TableCellProperties)
                End If
                Return _tableCellProperties
            End Get
        End Property
#End Region
    End Class
End Namespace
