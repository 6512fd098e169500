' Exposes the preset shape type of a DrawingML preset geometry element, read live from the source.
Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    Public Class PresetGeometry
        Inherits Wrapper(Of OpenXmlDrawing.PresetGeometry)

        Public Sub New(ByVal document As PresentationDocument, source As OpenXmlDrawing.PresetGeometry)
            MyBase.New(document, source)
        End Sub

#Region "Properties"
        Public ReadOnly Property Preset As OpenXmlDrawing.ShapeTypeValues
            Get
                ' Because the property's type is a value type, an absent prst attribute yields the
                ' default ShapeTypeValues rather than a null.
                If Source.Preset Is Nothing Then Return Nothing
                Return Source.Preset.Value
            End Get
        End Property
#End Region

    End Class
End Namespace
