' Wraps a parallel time node and exposes its common time node, which is built once in the
' constructor.
Imports P = DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    Public Class ParallelTimeNode
        Inherits Wrapper(Of P.ParallelTimeNode)

        Private ReadOnly _commonTimeNode As CommonTimeNode

        Public Sub New(document As PresentationDocument, source As P.ParallelTimeNode)
            MyBase.New(document, source)

            ' CommonTimeNode stays Nothing when the element has none, so callers walking the
            ' timing tree must check it.
            If source.CommonTimeNode IsNot Nothing Then
                _commonTimeNode = New CommonTimeNode(document, source.CommonTimeNode)
            End If
        End Sub

        Public ReadOnly Property CommonTimeNode As CommonTimeNode
            Get
                Return _commonTimeNode
            End Get
        End Property
    End Class
End Namespace
