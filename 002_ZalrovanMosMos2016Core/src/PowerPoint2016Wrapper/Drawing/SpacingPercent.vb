Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    ''' <summary>
    ''' Wraps a spacing percentage and, unlike Shade, keeps no copy of val.
    ''' </summary>
    Public Class SpacingPercent
        Inherits Wrapper(Of OpenXmlDrawing.SpacingPercent)

        Public Sub New(ByVal document As PresentationDocument, source As OpenXmlDrawing.SpacingPercent)
            MyBase.New(document, source)
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Thousandths of a percent, so 150000 is 150%. A missing val reads as 0.
        ''' </summary>
        Public ReadOnly Property Value As Int32
            Get
                ' Returning Nothing from an Int32 property converts to 0, which is how a missing
                ' val becomes 0.
                If Source.Val Is Nothing Then Return Nothing
                ' Read from the source on every get, so changes to the element after construction
                ' are reflected.
                Return Source.Val.Value
            End Get
        End Property
#End Region

    End Class
End Namespace
