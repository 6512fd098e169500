' Models an InkML brush as a list of its brush property wrappers, each exposing a name, a value
' and units. The list is filled once in the Brush constructor, in document order, so later changes
' to the source don't show.
Imports DocumentFormat.OpenXml.InkML

Namespace PowerPoint2016Wrapper.InkML

    Public Class Brush
        Inherits ListWrapper(Of DocumentFormat.OpenXml.InkML.Brush, BrushProperty)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.InkML.Brush)
            MyBase.New(document, source)

            ' Only BrushProperty children are wrapped; other child elements are ignored.
            For Each property_ In source.Elements(Of DocumentFormat.OpenXml.InkML.BrushProperty)()
                Add(New BrushProperty(document, property_))
            Next
        End Sub

    End Class

    Public Class BrushProperty
        Inherits Wrapper(Of DocumentFormat.OpenXml.InkML.BrushProperty)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.InkML.BrushProperty)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Name As String
            Get
                ' Each attribute is returned as its stored string, and an absent one gives
                ' Nothing. Values are not parsed into numbers even when Units is set.
                If Source.Name Is Nothing Then
                    Return Nothing
                End If

                Return Source.Name.Value
            End Get
        End Property

        Public ReadOnly Property Value As String
            Get
                If Source.Value Is Nothing Then
                    Return Nothing
                End If

                Return Source.Value.Value
            End Get
        End Property

        Public ReadOnly Property Units As String
            Get
                If Source.Units Is Nothing Then
                    Return Nothing
                End If

                Return Source.Units.Value
            End Get
        End Property
    End Class

End Namespace
