Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  '''  Specifies the visual effect where the shape exhibits a soft fuzzy area around its outside edges.
  '''  This element also specifies the color of the glow effect.
  ''' </summary>
  Public Class Glow : Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Glow)
    ''' <summary>
    ''' Each colour is wrapped on first read and then reused; check all three, as any kind may be
    ''' the one present.
    ''' </summary>
    Private _presetColor As PresetColor
    Private _schemeColor As SchemeColor
    Private _rgbColorModelHex As RgbColorModelHex

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Glow)
      MyBase.New(document, source)
    End Sub

    ''' <summary>
    ''' Glow Color
    ''' </summary>
    ''' <returns>SchemeColor</returns>
    Public ReadOnly Property SchemeColor As SchemeColor
      Get
        ' Checked before the cache, so a colour that is absent reads Nothing.
        If Source.SchemeColor Is Nothing Then Return Nothing
        If _schemeColor Is Nothing Then _schemeColor = New SchemeColor(Document, Source.SchemeColor)
        Return _schemeColor
      End Get
    End Property

    ''' <summary>
    ''' Glow Color
    ''' </summary>
    ''' <returns>PresetColor</returns>
    Public ReadOnly Property PresetColor As PresetColor
      Get
        If Source.PresetColor Is Nothing Then Return Nothing
        If _presetColor Is Nothing Then _presetColor = New PresetColor(Document, Source.PresetColor)
        Return _presetColor
      End Get
    End Property

    ''' <summary>
    ''' Glow Color
    ''' </summary>
    ''' <returns>RgbColorModelHex</returns>
    Public ReadOnly Property RgbColorModelHex As RgbColorModelHex
      Get
        If Source.RgbColorModelHex Is Nothing Then Return Nothing
        If _rgbColorModelHex Is Nothing Then _rgbColorModelHex = New RgbColorModelHex(Document, Source.RgbColorModelHex)
        Return _rgbColorModelHex
      End Get
    End Property

    ''' <summary>
    ''' EMU. Size of the Glow
    ''' </summary>
    Public ReadOnly Property Radius As Long
      Get
        ' A missing radius reads 0, i.e. no glow size. For scale, 12700 EMU is one point, so
        ' 127000 is a 10 pt glow.
        If Source.Radius Is Nothing Then Return 0
        Return Source.Radius.Value
      End Get
    End Property

  End Class
End Namespace
