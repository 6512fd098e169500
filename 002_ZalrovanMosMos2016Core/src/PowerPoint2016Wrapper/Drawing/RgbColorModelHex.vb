' Wraps a DrawingML RGB color element. The hex value is read live, while the alpha and shade
' children are wrapped lazily on first access and then cached.
Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    Public Class RgbColorModelHex
        Inherits Wrapper(Of OpenXmlDrawing.RgbColorModelHex)

        Public Sub New(ByVal document As PresentationDocument, source As OpenXmlDrawing.RgbColorModelHex)
            MyBase.New(document, source)
        End Sub

#Region "Properties"
        Public ReadOnly Property Value As String
            Get
                ' A missing val here yields Nothing, whereas the Rectangle edges yield
                ' String.Empty.
                If Source.Val Is Nothing Then Return Nothing
                Return Source.Val.Value
            End Get
        End Property

        Private _alpha As Alpha
        Public ReadOnly Property Alpha As Alpha
            Get
                ' The presence check runs on every call, but once a wrapper exists it stays bound
                ' to the first alpha child found at that time. Shade below works the same way.
                If Source.Elements(Of OpenXmlDrawing.Alpha).Count = 0 Then Return Nothing
                If _alpha Is Nothing Then
                    _alpha = New Alpha(Document, Source.Elements(Of OpenXmlDrawing.Alpha).FirstOrDefault)
                End If
                Return _alpha
            End Get
        End Property

        Private _shade As Shade
        Public ReadOnly Property Shade As Shade
            Get
                If Source.Elements(Of OpenXmlDrawing.Shade).Count = 0 Then Return Nothing
                If _shade Is Nothing Then
                    _shade = New Shade(Document, Source.Elements(Of OpenXmlDrawing.Shade).FirstOrDefault)
                End If
                Return _shade
            End Get
        End Property
#End Region

    End Class
End Namespace
