' Wraps a notes master and exposes its common slide data, which is built on first access and then
' reused.
Imports DocumentFormat.OpenXml.Packaging

Imports P = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    Public Class NotesMaster
        Inherits Wrapper(Of P.NotesMaster)

        Private _commonSlideData As CommonSlideData

        Public Sub New(document As PresentationDocument, source As P.NotesMaster)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property CommonSlideData As CommonSlideData
            Get
                ' A master without common slide data gives Nothing, and nothing is cached.
                If Source.CommonSlideData Is Nothing Then
                    Return Nothing
                End If

                If _commonSlideData Is Nothing Then
                    _commonSlideData = New CommonSlideData(Document, Source.CommonSlideData)
                End If

                Return _commonSlideData
            End Get
        End Property
    End Class
End Namespace
