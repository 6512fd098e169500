Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    ''' <summary>
    ''' Exposes the 3D settings held in a table cell's properties element through a wrapper built on
    ''' demand.
    ''' </summary>
    Public Class TableCellProperties
        Inherits Wrapper(Of OpenXmlDrawing.TableCellProperties)

        Public Sub New(ByVal document As PresentationDocument, ByVal source As OpenXmlDrawing.TableCellProperties)
            MyBase.New(document, source)
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Cache for the property below, which stays Nothing until a read finds 3D settings in the
        ''' source.
        ''' </summary>
        Private _cell3DProperties As Cell3DProperties
        Public ReadOnly Property Cell3DProperties As Cell3DProperties
            Get
                ' Returns Nothing when the cell properties hold no 3D settings. Otherwise the
                ' wrapper is built once and cached.
                If Source.Cell3DProperties Is Nothing Then Return Nothing
                If _cell3DProperties Is Nothing Then
                    ' Passes this object's Document down so the 3D wrapper works against the same
                    ' presentation.
                    _cell3DProperties = New Cell3DProperties(Document, Source.Cell3DProperties)
                End If
                Return _cell3DProperties
            End Get
        End Property
#End Region

    End Class
End Namespace
