Imports DocumentFormat.OpenXml.Packaging

Imports P = DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation

    ''' <summary>
    ''' Wraps a picture's non-visual properties. Both children are wrapped in the constructor, so
    ''' each property only reads a field. Each one stays Nothing when its element is absent.
    ''' </summary>
    Public Class NonVisualPictureProperties
        Inherits Wrapper(Of P.NonVisualPictureProperties)

        ''' <summary>
        ''' ReadOnly and assigned only in the constructor, so a drawing-properties child added to or
        ''' replaced in the source element later is not seen through this wrapper.
        ''' </summary>
        Private ReadOnly _nonVisualDrawingProperties As NonVisualDrawingProperties
        Private ReadOnly _applicationNonVisualDrawingProperties As ApplicationNonVisualDrawingProperties


        ''' <summary>
        ''' The source must not be Nothing, since its children are read directly below.
        ''' </summary>
        Public Sub New(document As PresentationDocument, source As P.NonVisualPictureProperties)
            MyBase.New(document, source)

            If source.NonVisualDrawingProperties IsNot Nothing Then
                ' The child wrapper gets the same document as this wrapper, so the whole wrapped
                ' tree shares one package.
                _nonVisualDrawingProperties = New NonVisualDrawingProperties(document, source.NonVisualDrawingProperties)
            End If

            If source.ApplicationNonVisualDrawingProperties IsNot Nothing Then
                ' Wrapped in the same way as the other child, with the shared document.
                _applicationNonVisualDrawingProperties = New ApplicationNonVisualDrawingProperties(document, source.ApplicationNonVisualDrawingProperties)
            End If

        End Sub

        Public ReadOnly Property NonVisualDrawingProperties As NonVisualDrawingProperties
            Get
                ' Each read returns the same wrapper instance instead of a new one.
                Return _nonVisualDrawingProperties
            End Get
        End Property

        Public ReadOnly Property ApplicationNonVisualDrawingProperties As ApplicationNonVisualDrawingProperties
            Get
                Return _applicationNonVisualDrawingProperties
            End Get
        End Property

    End Class
End Namespace
