Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' This element defines a path gradient and specifies the path along which the color is dragged.
  ''' </summary>
  Public Class PathGradientFill : Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.PathGradientFill)
    ''' <summary>
    ''' Wrapped on first read and reused; the null check runs first so an absent fillToRect reads
    ''' Nothing.
    ''' </summary>
    Private _fillToRectangle As FillToRectangle

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.PathGradientFill)
      MyBase.New(document, source)
    End Sub

    ''' <summary>
    ''' specify the path along which the color is dragged
    ''' </summary>
    ''' <returns>PathShadeValues</returns>
    Public ReadOnly Property Path As DocumentFormat.OpenXml.Drawing.PathShadeValues
      Get
        ' Nothing becomes the enum's default member for this value type, so an absent path
        ' attribute reads as that member, not as no value.
        If Source.Path Is Nothing Then Return Nothing
        Return Source.Path.Value
      End Get
    End Property

    ''' <summary>
    ''' specify a focus rectangle along which the color is dragged.
    ''' </summary>
    ''' <returns>FillToRectangle</returns>
    Public ReadOnly Property FillToRectangle As FillToRectangle
      Get
        If Source.FillToRectangle Is Nothing Then Return Nothing
        If _fillToRectangle Is Nothing Then _fillToRectangle = New FillToRectangle(Document, Source.FillToRectangle)
        Return _fillToRectangle
      End Get
    End Property

  End Class
End Namespace
