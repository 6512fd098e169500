Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    ''' <summary>
    ''' Reads the scheme value and its color modifiers once, at construction. Each property then
    ''' returns the stored wrapper or Nothing.
    ''' </summary>
    Public Class SchemeColor
        Inherits Wrapper(Of OpenXmlDrawing.SchemeColor)

        ''' <summary>
        ''' All eight fields are read only and set only in the constructor, so this wrapper is a
        ''' fixed snapshot of the scheme color as it stood when it was built.
        ''' </summary>
        Private ReadOnly _value As OpenXmlDrawing.SchemeColorValues
        ''' <summary>
        ''' A modifier field stays Nothing unless the source has a direct child of its kind, because
        ''' Elements(Of T) does not search deeper than direct children.
        ''' </summary>
        Private ReadOnly _tint As Tint
        Private ReadOnly _shade As Shade
        Private ReadOnly _hueModulation As HueModulation
        Private ReadOnly _saturationModulation As SaturationModulation
        Private ReadOnly _alpha As Alpha
        Private ReadOnly _luminanceModulation As LuminanceModulation
        Private ReadOnly _luminanceOffset As LuminanceOffset

        ''' <summary>
        ''' The source must not be Nothing, since its Val and children are read directly, and every
        ''' modifier lookup happens here rather than in the getters.
        ''' </summary>
        Public Sub New(ByVal document As PresentationDocument, source As OpenXmlDrawing.SchemeColor)
            MyBase.New(document, source)

            ' Without val, Value is the enum's zero member and cannot be told apart from that
            ' member set explicitly.
            _value = Nothing
            ' Reading Val.Value without this check would throw when the val attribute is absent.
            If source.Val IsNot Nothing Then
                _value = source.Val.Value
            End If

            ' Only the first modifier of each kind is kept, and the order of the modifiers in the
            ' source is lost. This applies to every check below.
            If 0 < source.Elements(Of OpenXmlDrawing.Tint).Count Then
                ' The Count guard means FirstOrDefault always finds an element here, so the Tint
                ' constructor never gets Nothing. The children are walked twice, once to count and
                ' once to take the first. For example, two tint children with val 40000 and 60000
                ' leave _tint wrapping the 40000 one.
                _tint = New Tint(document, source.Elements(Of OpenXmlDrawing.Tint).FirstOrDefault())
            End If

            If 0 < source.Elements(Of OpenXmlDrawing.Shade).Count Then
                _shade = New Shade(document, source.Elements(Of OpenXmlDrawing.Shade).FirstOrDefault())
            End If

            If 0 < source.Elements(Of OpenXmlDrawing.HueModulation).Count Then
                _hueModulation = New HueModulation(document, source.Elements(Of OpenXmlDrawing.HueModulation).FirstOrDefault())
            End If

            If 0 < source.Elements(Of OpenXmlDrawing.SaturationModulation).Count Then
                ' The SaturationModulation wrapper copies its own val when built, so its Value is
                ' 0 here if that child carries no val.
                _saturationModulation = New SaturationModulation(document, source.Elements(Of OpenXmlDrawing.SaturationModulation).FirstOrDefault())
            End If

            If 0 < source.Elements(Of OpenXmlDrawing.Alpha).Count Then
                _alpha = New Alpha(document, source.Elements(Of OpenXmlDrawing.Alpha).FirstOrDefault())
            End If

            If 0 < source.Elements(Of OpenXmlDrawing.LuminanceModulation).Count Then
                _luminanceModulation = New LuminanceModulation(document, source.Elements(Of OpenXmlDrawing.LuminanceModulation).FirstOrDefault())
            End If

            If 0 < source.Elements(Of OpenXmlDrawing.LuminanceOffset).Count Then
                _luminanceOffset = New LuminanceOffset(document, source.Elements(Of OpenXmlDrawing.LuminanceOffset).FirstOrDefault())
            End If
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Each getter only returns a field, so repeated reads are cheap and always give back the
        ''' same object.
        ''' </summary>
        Public ReadOnly Property Value As OpenXmlDrawing.SchemeColorValues
            Get
                Return _value
            End Get
        End Property

        Public ReadOnly Property Tint As Tint
            Get
                Return _tint
            End Get
        End Property

        Public ReadOnly Property Shade As Shade
            Get
                Return _shade
            End Get
        End Property

        Public ReadOnly Property HueModulation As HueModulation
            Get
                Return _hueModulation
            End Get
        End Property

        Public ReadOnly Property SaturationModulation As SaturationModulation
            Get
                Return _saturationModulation
            End Get
        End Property

        Public ReadOnly Property Alpha As Alpha
            Get
                Return _alpha
            End Get
        End Property

        Public ReadOnly Property LuminanceModulation As LuminanceModulation
            Get
                Return _luminanceModulation
            End Get
        End Property

        Public ReadOnly Property LuminanceOffset As LuminanceOffset
            Get
                Return _luminanceOffset
            End Get
        End Property
#End Region

    End Class
End Namespace
