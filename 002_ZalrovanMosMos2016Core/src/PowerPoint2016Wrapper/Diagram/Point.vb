' Wraps one diagram data-model point. Its type is copied and its property set and shape properties
' are wrapped eagerly at construction, while its text body is wrapped only on first request.
' ModelId is read live from the element each time instead of being copied.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Diagram
Public Class Point
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.Point)

    Private ReadOnly _type As DocumentFormat.OpenXml.Drawing.Diagrams.PointValues
    Private ReadOnly _propertySet As PropertySet
    Private ReadOnly _shapeProperties As ShapeProperties
    ''' <summary>
    ''' Not ReadOnly because the TextBody getter fills it lazily.
    ''' </summary>
    Private _textBody As TextBody

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagrams.Point)
        MyBase.New(document, source)
        ' An absent type is stored as Node, so callers never see an unset type.
        If source.Type IsNot Nothing Then
            _type = source.Type.Value
        Else
            _type = DocumentFormat.OpenXml.Drawing.Diagrams.PointValues.Node
        End If
        If source.PropertySet IsNot Nothing Then
            _propertySet = New PropertySet(document, source.PropertySet)
        End If
        If source.ShapeProperties IsNot Nothing Then
            _shapeProperties = New ShapeProperties(document, source.ShapeProperties)
        End If
    End Sub

    Public ReadOnly Property Type As DocumentFormat.OpenXml.Drawing.Diagrams.PointValues
        Get
            Return _type
        End Get
    End Property

    Public ReadOnly Property PropertySet As PropertySet
        Get
            Return _propertySet
        End Get
    End Property

    Public ReadOnly Property ShapeProperties As ShapeProperties
        Get
            Return _shapeProperties
        End Get
    End Property

    Public ReadOnly Property TextBody As TextBody
        Get
            ' A missing text body yields Nothing on each read; once a body has been wrapped, the
            ' same instance is reused.
            If Source.TextBody Is Nothing Then
                Return Nothing
            End If
            If _textBody Is Nothing Then
                _textBody = New TextBody(Document, Source.TextBody)
            End If
            Return _textBody
        End Get
    End Property

    Public ReadOnly Property ModelId As String
        Get
            ' An absent model ID reads as an empty string, unlike Connection.ModelId, which
            ' returns Nothing.
            If Source.ModelId Is Nothing Then
                Return String.Empty
            Else
                Return Source.ModelId.Value
            End If
        End Get
    End Property
End Class
End Namespace
