' Wraps the element that names a table's style and exposes its text content, which TableProperties
' compares with each style entry's StyleId.
Namespace PowerPoint2016Wrapper.Drawing

    Public Class TableStyleId
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.TableStyleId)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.TableStyleId)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property InnerText As String
            Get
                ' Read from the source on every call; nothing is cached.
                Return Source.InnerText
            End Get
        End Property
    End Class

End Namespace
