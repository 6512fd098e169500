' Wraps a table row, giving its height and a list of wrappers for its cells. The cell list is
' built once, on first read, in document order, and the same list is returned after that.
Imports DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing

    Public Class TableRow
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.TableRow)

        Private _tableCells As List(Of PowerPoint2016Wrapper.Drawing.TableCell)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.TableRow)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Height As Long
            Get
                ' An absent height reads as 0, the same as an explicit zero height.
                If Source.Height Is Nothing Then
                    Return 0
                End If

                Return Source.Height.Value
            End Get
        End Property

        Public ReadOnly Property TableCells As List(Of TableCell)
            Get
                ' A row with no cell children returns Nothing rather than an empty list, so
                ' callers must check before iterating.
                If Source.Elements(Of DocumentFormat.OpenXml.Drawing.TableCell).Count = 0 Then
                    Return Nothing
                End If

                ' Built only once; cells added to the source afterwards don't appear in the
                ' returned list.
                If _tableCells Is Nothing Then
                    _tableCells = New List(Of TableCell)

                    For Each cell In Source.Elements(Of DocumentFormat.OpenXml.Drawing.TableCell)()
                        _tableCells.Add(New TableCell(Document, cell))
                    Next
                End If

                Return _tableCells
            End Get
        End Property

    End Class

End Namespace
