' Wraps a diagram point's property set. The layout, quick-style and color identifiers are copied,
' and the layout-variables child is wrapped, once at construction; each is left Nothing when
' absent. PresentationName and WidthScale are instead read from the element on every access. The
' two groups therefore differ in how they see later edits to the element and in how absence shows:
' copied strings read Nothing, PresentationName reads an empty string, and WidthScale reads 0.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Diagram
Public Class PropertySet
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.PropertySet)

    Private ReadOnly _layoutTypeId As String
    Private ReadOnly _layoutCategoryId As String
    Private ReadOnly _quickStyleTypeId As String
    Private ReadOnly _quickStyleCategoryId As String
    Private ReadOnly _colorType As String
    Private ReadOnly _colorCategoryId As String
    Private ReadOnly _presentationLayoutVariables As PresentationLayoutVariables

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagrams.PropertySet)
        MyBase.New(document, source)
        ' Each identifier is copied only when its attribute exists, so callers must check for
        ' Nothing rather than an empty string.
        If source.LayoutTypeId IsNot Nothing Then
            _layoutTypeId = source.LayoutTypeId.Value
        End If
        If source.LayoutCategoryId IsNot Nothing Then
            _layoutCategoryId = source.LayoutCategoryId.Value
        End If
        If source.QuickStyleTypeId IsNot Nothing Then
            _quickStyleTypeId = source.QuickStyleTypeId.Value
        End If
        If source.QuickStyleCategoryId IsNot Nothing Then
            _quickStyleCategoryId = source.QuickStyleCategoryId.Value
        End If
        If source.ColorType IsNot Nothing Then
            _colorType = source.ColorType.Value
        End If
        If source.ColorCategoryId IsNot Nothing Then
            _colorCategoryId = source.ColorCategoryId.Value
        End If
        ' The layout-variables child is wrapped eagerly, so its direction is resolved here as
        ' well.
        If source.PresentationLayoutVariables IsNot Nothing Then
            _presentationLayoutVariables = New PresentationLayoutVariables(document, source.PresentationLayoutVariables)
        End If

    End Sub

    Public ReadOnly Property LayoutTypeId As String
        Get
            Return _layoutTypeId
        End Get
    End Property

    Public ReadOnly Property LayoutCategoryId As String
        Get
            Return _layoutCategoryId
        End Get
    End Property

    Public ReadOnly Property QuickStyleTypeId As String
        Get
            Return _quickStyleTypeId
        End Get
    End Property

    Public ReadOnly Property QuickStyleCategoryId As String
        Get
            Return _quickStyleCategoryId
        End Get
    End Property

    Public ReadOnly Property ColorType As String
        Get
            Return _colorType
        End Get
    End Property

    Public ReadOnly Property ColorCategoryId As String
        Get
            Return _colorCategoryId
        End Get
    End Property

    Public ReadOnly Property PresentationLayoutVariables As PresentationLayoutVariables
        Get
            Return _presentationLayoutVariables
        End Get
    End Property

    Public ReadOnly Property PresentationName As String
        Get
            ' Read live from the element; an absent name becomes an empty string, unlike the
            ' copied identifiers.
            If Source.PresentationName Is Nothing Then
                Return String.Empty
            Else
                Return Source.PresentationName.Value
            End If
        End Get
    End Property

    Public ReadOnly Property WidthScale As Integer
        Get
            ' Returning Nothing from an Integer property yields 0 in Visual Basic, so an absent
            ' width scale and an explicit 0 look the same.
            If Source.WidthScale Is Nothing Then
                Return Nothing
            Else
                Return Source.WidthScale.Value
            End If
        End Get
    End Property
End Class
End Namespace
