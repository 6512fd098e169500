' Wraps an InkML ink element and exposes its first definitions block, which is wrapped on first
' read and reused; through it callers reach the brush and its properties.
Imports DocumentFormat.OpenXml.InkML

Namespace PowerPoint2016Wrapper.InkML

    Public Class Ink
        Inherits Wrapper(Of DocumentFormat.OpenXml.InkML.Ink)

        Private _definitions As Definitions

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.InkML.Ink)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Definitions As Definitions
            Get
                ' No definitions child gives Nothing without caching. Only the first of several is
                ' wrapped.
                If Source.Elements(Of DocumentFormat.OpenXml.InkML.Definitions)().Count = 0 Then
                    Return Nothing
                End If

                If _definitions Is Nothing Then
                    _definitions = New Definitions(Document, Source.Elements(Of DocumentFormat.OpenXml.InkML.Definitions).FirstOrDefault)
                End If

                Return _definitions
            End Get
        End Property

    End Class

End Namespace
