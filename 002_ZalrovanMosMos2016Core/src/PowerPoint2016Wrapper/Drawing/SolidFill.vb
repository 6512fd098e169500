' Wraps a DrawingML solid fill. At construction it checks for a scheme color child and an RGB
' color child and wraps whichever are present.
Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    Public Class SolidFill
        Inherits Wrapper(Of OpenXmlDrawing.SolidFill)

        Private ReadOnly _schemeColor As SchemeColor
        Private ReadOnly _rgbColorModelHex As RgbColorModelHex

        Public Sub New(ByVal document As PresentationDocument, source As OpenXmlDrawing.SolidFill)
            MyBase.New(document, source)

            ' The two checks are independent, so either, both or neither property may be set. A
            ' fill using another color kind, such as a preset color, leaves both as Nothing. Only
            ' the first scheme color child is wrapped.
            If source.Elements(Of OpenXmlDrawing.SchemeColor).Count <> 0 Then
                _schemeColor = New SchemeColor(document, source.Elements(Of OpenXmlDrawing.SchemeColor).FirstOrDefault)
            End If

            If source.RgbColorModelHex IsNot Nothing Then
                _rgbColorModelHex = New RgbColorModelHex(document, source.RgbColorModelHex)
            End If
        End Sub

#Region "Properties"
        Public ReadOnly Property SchemeColor As SchemeColor
            Get
                Return _schemeColor
            End Get
        End Property

        Public ReadOnly Property RgbColorModelHex As RgbColorModelHex
            Get
                Return _rgbColorModelHex
            End Get
        End Property
#End Region

    End Class
End Namespace
