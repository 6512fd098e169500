' Wraps a DrawingML table. Wrappers for its properties, grid and rows are created lazily on first
' access and reused after that.
Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    Public Class Table
        Inherits Wrapper(Of OpenXmlDrawing.Table)

        Public Sub New(ByVal document As PresentationDocument, source As OpenXmlDrawing.Table)
            MyBase.New(document, source)
        End Sub

#Region "Properties"
        Private _tableProperties As TableProperties
        Public ReadOnly Property TableProperties As TableProperties
            Get
                ' Returns Nothing when tblPr is absent. Otherwise the wrapper is built once and
                ' reused, so it stays bound to the element found on the first read; TableGrid
                ' follows the same pattern.
                If Source.TableProperties Is Nothing Then Return Nothing
                If _tableProperties Is Nothing Then
                    _tableProperties = New TableProperties(Document, Source.TableProperties)
                End If
                Return _tableProperties
            End Get
        End Property

        Private _tableGrid As TableGrid
        Public ReadOnly Property TableGrid As TableGrid
            Get
                If Source.TableGrid Is Nothing Then Return Nothing
                If _tableGrid Is Nothing Then
                    _tableGrid = New TableGrid(Document, Source.TableGrid)
                End If
                Return _tableGrid
            End Get
        End Property

        Private _rows As List(Of TableRow)
        Public ReadOnly Property Rows As IEnumerable(Of TableRow)
            Get
                ' With no rows this returns Nothing instead of an empty list, so callers must test
                ' for Nothing before iterating.
                If Source.Elements(Of OpenXmlDrawing.TableRow).Count = 0 Then Return Nothing
                If _rows Is Nothing Then
                    ' The list is filled once, in document order, from the direct tr children, so
                    ' rows added to the table later are not picked up.
                    _rows = New List(Of TableRow)
                    For Each r As OpenXmlDrawing.TableRow In Source.Elements(Of OpenXmlDrawing.TableRow)
                        _rows.Add(New TableRow(Document, r))
                    Next
                End If
                Return _rows
            End Get
        End Property
#End Region

    End Class
End Namespace
