' Wraps a diagram point's text body and exposes only its first paragraph, which is wrapped on
' first request and then cached.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Diagram
Public Class TextBody
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.TextBody)

    Private _paragraph As Drawing.Paragraph

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagrams.TextBody)
        MyBase.New(document, source)
    End Sub

    Public ReadOnly Property Paragraph As Drawing.Paragraph
        Get
            ' With no paragraph child this returns Nothing on each read; later paragraphs are not
            ' exposed through this class.
            If Source.Elements(Of DocumentFormat.OpenXml.Drawing.Paragraph)().Count() = 0 Then
                Return Nothing
            End If
            If _paragraph Is Nothing Then
                _paragraph = New Drawing.Paragraph(Document, Source.Elements(Of DocumentFormat.OpenXml.Drawing.Paragraph)().FirstOrDefault)
            End If
            Return _paragraph
        End Get
    End Property

End Class
End Namespace
