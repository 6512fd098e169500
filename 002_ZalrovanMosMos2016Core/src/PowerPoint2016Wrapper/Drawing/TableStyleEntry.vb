' Wraps one entry of the table style list, exposing its id and name as the stored strings.
Namespace PowerPoint2016Wrapper.Drawing

    Public Class TableStyleEntry
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.TableStyleEntry)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.TableStyleEntry)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property StyleId As String
            Get
                ' An absent id gives Nothing. TableProperties.TableStyle calls Equals on this
                ' value to match it against a table's style id text.
                If Source.StyleId Is Nothing Then
                    Return Nothing
                End If

                Return Source.StyleId.Value
            End Get
        End Property

        Public ReadOnly Property StyleName As String
            Get
                If Source.StyleName Is Nothing Then
                    Return Nothing
                End If

                Return Source.StyleName.Value
            End Get
        End Property
    End Class

End Namespace
