' Exposes the dash style of a DrawingML preset dash element, read from the source on each access.
Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    Public Class PresetDash
        Inherits Wrapper(Of OpenXmlDrawing.PresetDash)

        Public Sub New(ByVal document As PresentationDocument, source As OpenXmlDrawing.PresetDash)
            MyBase.New(document, source)
        End Sub

#Region "Properties"
        Public ReadOnly Property Value As OpenXmlDrawing.PresetLineDashValues
            Get
                ' Assumes the val attribute is present; when it is absent, Source.Val is Nothing
                ' and reading Value throws.
                Return Source.Val.Value
            End Get
        End Property
#End Region

    End Class
End Namespace
