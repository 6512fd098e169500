Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' This element specifies a pattern fill and the properties used with the fill operation on the parent shape.
  ''' </summary>
  Public Class PatternFill : Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.PatternFill)
    ''' <summary>
    ''' Colour wrappers are built on first read and reused for the life of this object.
    ''' </summary>
    Private _foregroundColor As ForegroundColor
    Private _backgroundColor As BackgroundColor


    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.PatternFill)
      MyBase.New(document, source)
    End Sub

    ''' <summary>
    ''' PresetPatternValues
    ''' </summary>
    ''' <returns>PresetPatternValues</returns>
    Public ReadOnly Property Preset As DocumentFormat.OpenXml.Drawing.PresetPatternValues
      Get
        If Source.Preset Is Nothing Then Return Nothing
        Return Source.Preset
      End Get
    End Property

    ''' <summary>
    ''' Foreground Color
    ''' </summary>
    ''' <returns>ForegroundColor</returns>
    Public ReadOnly Property ForegroundColor As ForegroundColor
      Get
        ' The null check runs before the cache, so an absent fgClr always reads Nothing;
        ' BackgroundColor follows the same rule.
        If Source.ForegroundColor Is Nothing Then Return Nothing
        If _foregroundColor Is Nothing Then _foregroundColor = New ForegroundColor(Document, Source.ForegroundColor)
        Return _foregroundColor
      End Get
    End Property

    ''' <summary>
    ''' Background Color
    ''' </summary>
    ''' <returns>BackgroundColor</returns>
    Public ReadOnly Property BackgroundColor As BackgroundColor
      Get
        If Source.BackgroundColor Is Nothing Then Return Nothing
        If _backgroundColor Is Nothing Then _backgroundColor = New BackgroundColor(Document, Source.BackgroundColor)
        Return _backgroundColor
      End Get
    End Property

  End Class
End Namespace
