' Wraps a shape's non-visual drawing properties, copying the text box flag and building the shape
' locks wrapper in the constructor.
Imports DocumentFormat.OpenXml.Packaging

Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing

Imports P = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    Public Class NonVisualShapeDrawingProperties
        Inherits Wrapper(Of P.NonVisualShapeDrawingProperties)

        Private ReadOnly _textBox As Boolean

        Private ReadOnly _shapeLocks As ShapeLocks

        Public Sub New(document As PresentationDocument, source As P.NonVisualShapeDrawingProperties)
            MyBase.New(document, source)

            ' The flag stays False when the attribute is absent, so an absent flag and an explicit
            ' false look the same.
            If source.TextBox IsNot Nothing Then
                _textBox = source.TextBox.Value
            End If

            ' ShapeLocks stays Nothing when the shape has no locks element.
            If source.ShapeLocks IsNot Nothing Then
                _shapeLocks = New ShapeLocks(document, source.ShapeLocks)
            End If
        End Sub

        Public ReadOnly Property TextBox As Boolean
            Get
                Return _textBox
            End Get
        End Property

        Public ReadOnly Property ShapeLocks As ShapeLocks
            Get
                Return _shapeLocks
            End Get
        End Property
    End Class
End Namespace
