' Wraps InkML definitions and exposes the first brush inside them as a wrapper that is built
' lazily and cached.
Namespace PowerPoint2016Wrapper.InkML

    Public Class Definitions
        Inherits Wrapper(Of DocumentFormat.OpenXml.InkML.Definitions)

        Private _brush As Brush

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.InkML.Definitions)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Brush As Brush
            Get
                ' With several brush children only the first is wrapped. With none, Nothing is
                ' returned and nothing is cached, so a later read checks again.
                If Source.Elements(Of DocumentFormat.OpenXml.InkML.Brush)().Count = 0 Then
                    Return Nothing
                End If

                If _brush Is Nothing Then
                    _brush = New Brush(Document, Source.Elements(Of DocumentFormat.OpenXml.InkML.Brush).FirstOrDefault)
                End If

                Return _brush
            End Get
        End Property
    End Class

End Namespace
