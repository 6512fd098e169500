' Wraps a DrawingML text run. Its run-properties and text wrappers are built once in the
' constructor, so both properties return the same instances on every call.
Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    Public Class Run
        Inherits Wrapper(Of OpenXmlDrawing.Run)

        Private ReadOnly _runProperties As RunProperties
        Private ReadOnly _text As Text

        Public Sub New(ByVal document As PresentationDocument, source As OpenXmlDrawing.Run)
            MyBase.New(document, source)
            ' A run without rPr reads as an empty one, which is not added to the document.
            _runProperties = New RunProperties(document, If(source.RunProperties, New OpenXmlDrawing.RunProperties()))
            ' Wraps source.Text as given, so when the run has no text child, Nothing is passed on
            ' to Text.
            _text = New Text(document, source.Text)
        End Sub

#Region "Properties"
        Public ReadOnly Property RunProperties As RunProperties
            Get
                Return _runProperties
            End Get
        End Property

        Public ReadOnly Property Text As Text
            Get
                Return _text
            End Get
        End Property
#End Region

    End Class
End Namespace
