Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    ''' <summary>
    ''' Read-only wrapper over an SDK HSL color; it exposes the three attributes and keeps no state
    ''' of its own.
    ''' </summary>
    Public Class HslColor
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.HslColor)
        ''' <summary>
        ''' The document is handed to the base wrapper along with the source element.
        ''' </summary>
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.HslColor)
            MyBase.New(document, source)
        End Sub
        ''' <summary>
        ''' Hue, luminance and saturation are returned as raw SDK attributes. Each can be Nothing
        ''' when absent.
        ''' </summary>
        Public ReadOnly Property HueValue As DocumentFormat.OpenXml.Int32Value
            Get
                ' Reading .Value on a missing attribute would throw, so test the returned object
                ' for Nothing first.
                Return Source.HueValue
            End Get
        End Property
        Public ReadOnly Property LumValue As DocumentFormat.OpenXml.Int32Value
            Get
                Return Source.LumValue
            End Get
        End Property
        Public ReadOnly Property SatValue As DocumentFormat.OpenXml.Int32Value
            Get
                Return Source.SatValue
            End Get
        End Property
    End Class
End Namespace
