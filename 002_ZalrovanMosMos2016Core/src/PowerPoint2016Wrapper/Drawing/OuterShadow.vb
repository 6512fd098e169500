Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' This element specifies an outer shadow effect.The shadow is either cast by the shape geometry or by the alpha channel of the shape content, depending on shape type and fill.
  ''' The second form of shadows is generated for pictures, this shadow is a white glow blur around the picture to provide visual contrast against dark backgrounds.
  ''' </summary>
  Public Class OuterShadow : Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.OuterShadow)
    ''' <summary>
    ''' Colour wrappers are created on first read and reused; callers should test all three since
    ''' the shadow's colour may be given in any of these forms.
    ''' </summary>
    Private _presetColor As PresetColor
    Private _rgbColorModelHex As RgbColorModelHex
    Private _schemeColor As SchemeColor

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.OuterShadow)
      MyBase.New(document, source)
    End Sub

    ''' <summary>
    ''' Specifies the location and alignment of the shadow.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Alignment As DocumentFormat.OpenXml.Drawing.RectangleAlignmentValues
      Get
        ' For a value type, Nothing becomes its default value, so an absent alignment reads the
        ' same as the enumeration's zero member.
        If Source.Alignment Is Nothing Then Return Nothing
        Return Source.Alignment.Value
      End Get
    End Property

    ''' <summary>
    ''' Optional attribute that specifies the maximum distance that is between the edge of the camera frustum and the shape that can be in the set of the shape casting a shadow.This specifies the size of a camera frustum created to encompass a set of intersecting shapes.All shapes within the frustum have camera bounds that intersect with at least one other shape in the frustum.All of the shapes in the group cast a shadow, and all of the shapes in the group create a shadow.If this attribute is omitted, then its value defaults to 0.5 inches.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property BlurRadius As Long
      Get
        ' Missing reads 0. Measured in EMUs: 12700 EMU is one point, so 50800 is a 4 pt blur.
        If Source.BlurRadius Is Nothing Then Return 0
        Return Source.BlurRadius.Value
      End Get
    End Property

    ''' <summary>
    ''' Specifies the direction to the light source.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Direction As Integer
      Get
        ' Missing reads 0. The angle is in 60000ths of a degree: 5400000 is 90 degrees, 2700000 is
        ' 45.
        If Source.Direction Is Nothing Then Return 0
        Return Source.Direction.Value
      End Get
    End Property

    ''' <summary>
    ''' Specifies the distance away from the shape to the shadow.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Distance As Long
      Get
        ' Missing reads 0. In EMUs, e.g. 38100 is 3 pt.
        If Source.Distance Is Nothing Then Return 0
        Return Source.Distance.Value
      End Get
    End Property

    ''' <summary>
    ''' Defines if the effect rotates with the shape.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property RotateWithShape As Boolean
      Get
        ' An absent attribute reads False.
        If Source.RotateWithShape Is Nothing Then Return False
        Return Source.RotateWithShape.Value
      End Get
    End Property

    ''' <summary>
    ''' Specifies that the presetcolor was used.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property PresetColor As PresetColor
      Get
        ' Checked before the cache, so an absent colour element always reads Nothing; the other
        ' two colours follow the same rule.
        If Source.PresetColor Is Nothing Then Return Nothing
        If _presetColor Is Nothing Then _presetColor = New PresetColor(Document, Source.PresetColor)
        Return _presetColor
      End Get
    End Property

    ''' <summary>
    ''' Specifies that the rgbcolormodelhex was used.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property RgbColorModelHex As RgbColorModelHex
      Get
        If Source.RgbColorModelHex Is Nothing Then Return Nothing
        If _rgbColorModelHex Is Nothing Then _rgbColorModelHex = New RgbColorModelHex(Document, Source.RgbColorModelHex)
        Return _rgbColorModelHex
      End Get
    End Property

    ''' <summary>
    ''' Specifies that the schemeColor was used.
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property SchemeColor As SchemeColor
      Get
        If Source.SchemeColor Is Nothing Then Return Nothing
        If _schemeColor Is Nothing Then _schemeColor = New SchemeColor(Document, Source.SchemeColor)
        Return _schemeColor
      End Get
    End Property

  End Class
End Namespace
