' Wraps a text element and exposes its text content under the name InnetText, read fresh on each
' call.
Namespace PowerPoint2016Wrapper.Drawing

    Public Class Text
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Text)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Text)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property InnetText As String
            Get
                Return Source.InnerText
            End Get
        End Property
    End Class

End Namespace
