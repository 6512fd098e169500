' Wraps a paragraph index range, exposing its start and end indices as integers.
Imports P = DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    Public Class ParagraphIndexRange
        Inherits Wrapper(Of P.ParagraphIndexRange)

        Public Sub New(document As PresentationDocument, source As P.ParagraphIndexRange)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property ParagraphIndexStart As Integer
            Get
                ' Returning Nothing from an Integer property yields 0, so a missing start reads as
                ' paragraph 0.
                If Source.Start Is Nothing Then
                    Return Nothing
                End If

                Return Source.Start.Value
            End Get
        End Property

        Public ReadOnly Property ParagraphIndexEnd As Integer
            Get
                ' The end works the same way: a missing end reads as 0, the same as a range ending
                ' at paragraph 0.
                If Source.[End] Is Nothing Then
                    Return Nothing
                End If

                Return Source.[End].Value.ToString()
            End Get
        End Property
    End Class
End Namespace
