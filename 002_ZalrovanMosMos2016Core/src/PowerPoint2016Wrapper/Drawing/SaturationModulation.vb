Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    ''' <summary>
    ''' Wraps a saturation modulation color modifier and exposes its val as a plain integer.
    ''' </summary>
    Public Class SaturationModulation
        Inherits Wrapper(Of OpenXmlDrawing.SaturationModulation)

        ''' <summary>
        ''' Thousandths of a percent, so 80000 means 80%. Stays 0 when val is absent.
        ''' </summary>
        Private ReadOnly _value As Int32

        ''' <summary>
        ''' The value is copied once here, so later edits to the source element's val are not seen
        ''' through Value.
        ''' </summary>
        Public Sub New(ByVal document As PresentationDocument, source As OpenXmlDrawing.SaturationModulation)
            MyBase.New(document, source)

            ' Reading Val.Value while Val is Nothing would throw, so the field keeps its default
            ' instead.
            If source.Val IsNot Nothing Then
                _value = source.Val.Value
            End If
        End Sub

#Region "Properties"
        Public ReadOnly Property Value As Int32
            Get
                Return _value
            End Get
        End Property
#End Region

    End Class
End Namespace
