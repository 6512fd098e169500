' Presents each slot of a color-mapping override as a ColorSchemeIndexValues value, read straight
' from the wrapped element on every call. No values are cached, so each of the twelve getters
' follows the same pattern: check whether the attribute exists, then unwrap it. The accent,
' background, hyperlink and text slots are all independent attributes, so any subset may be
' present.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' This element specifies a color scheme that replaces the one defined by the theme.
  ''' </summary>
  Public Class OverrideColorMapping : Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.OverrideColorMapping)
    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.OverrideColorMapping)
      MyBase.New(document, source)
    End Sub

    ''' <summary>
    ''' Only the raw mapping attribute is returned; the getter does not resolve it against a theme.
    ''' </summary>
    Public ReadOnly Property Accent1 As DocumentFormat.OpenXml.Drawing.ColorSchemeIndexValues
      Get
        ' The property type is a value type, so Return Nothing gives that type's default value
        ' rather than a null reference. Callers therefore see the same result for a missing
        ' attribute as for a mapping to the default index.
        If Source.Accent1 Is Nothing Then Return Nothing
        Return Source.Accent1.Value
      End Get
    End Property

    Public ReadOnly Property Accent2 As DocumentFormat.OpenXml.Drawing.ColorSchemeIndexValues
      Get
        If Source.Accent2 Is Nothing Then Return Nothing
        Return Source.Accent2.Value
      End Get
    End Property

    Public ReadOnly Property Accent3 As DocumentFormat.OpenXml.Drawing.ColorSchemeIndexValues
      Get
        If Source.Accent3 Is Nothing Then Return Nothing
        Return Source.Accent3.Value
      End Get
    End Property

    Public ReadOnly Property Accent4 As DocumentFormat.OpenXml.Drawing.ColorSchemeIndexValues
      Get
        If Source.Accent4 Is Nothing Then Return Nothing
        Return Source.Accent4.Value
      End Get
    End Property

    Public ReadOnly Property Accent5 As DocumentFormat.OpenXml.Drawing.ColorSchemeIndexValues
      Get
        If Source.Accent5 Is Nothing Then Return Nothing
        Return Source.Accent5.Value
      End Get
    End Property

    Public ReadOnly Property Accent6 As DocumentFormat.OpenXml.Drawing.ColorSchemeIndexValues
      Get
        If Source.Accent6 Is Nothing Then Return Nothing
        Return Source.Accent6.Value
      End Get
    End Property

    ''' <summary>
    ''' Background slots use the same missing-attribute default as the accents.
    ''' </summary>
    Public ReadOnly Property Background1 As DocumentFormat.OpenXml.Drawing.ColorSchemeIndexValues
      Get
        If Source.Background1 Is Nothing Then Return Nothing
        Return Source.Background1.Value
      End Get
    End Property

    Public ReadOnly Property Background2 As DocumentFormat.OpenXml.Drawing.ColorSchemeIndexValues
      Get
        If Source.Background2 Is Nothing Then Return Nothing
        Return Source.Background2.Value
      End Get
    End Property

    ''' <summary>
    ''' Hyperlink and FollowedHyperlink are separate attributes, so one can be set while the other
    ''' falls back to the default.
    ''' </summary>
    Public ReadOnly Property FollowedHyperlink As DocumentFormat.OpenXml.Drawing.ColorSchemeIndexValues
      Get
        If Source.FollowedHyperlink Is Nothing Then Return Nothing
        Return Source.FollowedHyperlink.Value
      End Get
    End Property

    Public ReadOnly Property Hyperlink As DocumentFormat.OpenXml.Drawing.ColorSchemeIndexValues
      Get
        If Source.Hyperlink Is Nothing Then Return Nothing
        Return Source.Hyperlink.Value
      End Get
    End Property

    ''' <summary>
    ''' The text slots are read in the same way and close the set of mapped slots.
    ''' </summary>
    Public ReadOnly Property Text1 As DocumentFormat.OpenXml.Drawing.ColorSchemeIndexValues
      Get
        If Source.Text1 Is Nothing Then Return Nothing
        Return Source.Text1.Value
      End Get
    End Property

    Public ReadOnly Property Text2 As DocumentFormat.OpenXml.Drawing.ColorSchemeIndexValues
      Get
        If Source.Text2 Is Nothing Then Return Nothing
        Return Source.Text2.Value
      End Get
    End Property

  End Class
End Namespace
