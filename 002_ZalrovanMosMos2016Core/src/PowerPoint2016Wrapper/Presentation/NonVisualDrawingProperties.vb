' Wraps a shape's non-visual drawing properties. The id and name are read from the underlying
' element, and the click hyperlink is a wrapper built in the constructor.
Imports DocumentFormat.OpenXml.Packaging

Imports P = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    Public Class NonVisualDrawingProperties
        Inherits Wrapper(Of P.NonVisualDrawingProperties)

        Private _hyperlinkOnClick As Drawing.HyperlinkOnClick

        Public Sub New(document As PresentationDocument, source As P.NonVisualDrawingProperties)
            MyBase.New(document, source)

            ' HyperlinkOnClick stays Nothing when no click hyperlink is present.
            If source.HyperlinkOnClick IsNot Nothing Then
                _hyperlinkOnClick = New Drawing.HyperlinkOnClick(document, source.HyperlinkOnClick)
            End If
        End Sub

        Public ReadOnly Property Id As UInteger
            Get
                ' Returning Nothing from a UInteger property yields 0, so a missing id reads the
                ' same as an id of 0.
                If Source.Id Is Nothing Then
                    Return Nothing
                End If

                Return Source.Id.Value
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                ' A missing name gives Nothing rather than an empty string.
                If Source.Name Is Nothing Then
                    Return Nothing
                End If

                Return Source.Name.Value
            End Get
        End Property

        Public ReadOnly Property HyperlinkOnClick As Drawing.HyperlinkOnClick
            Get
                Return _hyperlinkOnClick
            End Get
        End Property
    End Class
End Namespace
