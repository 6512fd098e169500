Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' This element specifies the outline of the shape or it specifies the line that is drawn on the border of the shape. The line has various adjustable parameters that are as such:
  ''' </summary>
  Public Class Outline : Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Outline)
    ''' <summary>
    ''' Copied once in the constructor; a missing width stays 0. Width is in EMUs, so 12700 is a 1
    ''' pt line and 28575 is 2.25 pt.
    ''' </summary>
    Private ReadOnly _width As Integer
    Private _solidFill As SolidFill
    Private _presetDash As PresetDash

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Outline)
      MyBase.New(document, source)
      If source.Width IsNot Nothing Then
        _width = source.Width.Value
      End If
    End Sub

    ''' <summary>
    ''' When writing a stroke to the path, the pen width is specified with this attribute.
    ''' </summary>
    Public ReadOnly Property Width As Integer
      Get
        Return _width
      End Get
    End Property

    ''' <summary>
    ''' Determines what type of compound line this is.
    ''' </summary>
    ''' <returns>Nullable of CompoundLineValues</returns>
    Public ReadOnly Property CompoundLineType As Nullable(Of DocumentFormat.OpenXml.Drawing.CompoundLineValues)
      Get
        ' Nullable, so an absent compound type reads as no value rather than as a default member.
        If Source.CompoundLineType Is Nothing Then Return Nothing
        Return Source.CompoundLineType.Value
      End Get
    End Property


    ''' <summary>
    ''' Solid Fill Color
    ''' </summary>
    ''' <returns>SolidFill</returns>
    Public ReadOnly Property SolidFill As SolidFill
      Get
        ' Only the first solidFill child is wrapped; the wrapper is built on first read and kept.
        If Source.Elements(Of DocumentFormat.OpenXml.Drawing.SolidFill).Count = 0 Then Return Nothing
        If _solidFill Is Nothing Then _solidFill = New SolidFill(Document, Source.Elements(Of DocumentFormat.OpenXml.Drawing.SolidFill).FirstOrDefault)
        Return _solidFill
      End Get
    End Property

    ''' <summary>
    ''' PresetDash
    ''' </summary>
    ''' <returns>PresetDash</returns>
    Public ReadOnly Property PresetDash As PresetDash
      Get
        ' Same pattern as SolidFill: first matching child only, cached after first read.
        If Source.Elements(Of DocumentFormat.OpenXml.Drawing.PresetDash).Count = 0 Then Return Nothing
        If _presetDash Is Nothing Then _presetDash = New PresetDash(Document, Source.Elements(Of DocumentFormat.OpenXml.Drawing.PresetDash).FirstOrDefault)
        Return _presetDash
      End Get
    End Property

  End Class
End Namespace
