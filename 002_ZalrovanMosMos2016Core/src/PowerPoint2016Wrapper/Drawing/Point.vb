Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' This element specifies a point in the coordinate space of the adjust value.The point is used as an input by the adjust value formulas and is modified in the formula specified in the parent adjust value.
  ''' </summary>
  Public Class Point : Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Point)
    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Point)
      MyBase.New(document, source)
    End Sub

    ''' <summary>
    ''' Attribute to x
    ''' </summary>
    Public ReadOnly Property X As Long
      Get
        Dim value As Long = 0
        ' x is held as text because it may name a guide instead of a number; a guide name, a
        ' missing value, or anything outside Long range all read 0.
        If Source.X Is Nothing OrElse Not Source.X.HasValue OrElse Not Long.TryParse(Source.X.Value, value) Then Return 0

        Return value
      End Get
    End Property

    ''' <summary>
    ''' Attribute to y
    ''' </summary>
    Public ReadOnly Property Y As Long
      Get
        Dim value As Long = 0
        ' Same rule for y: e.g. "457200" reads 457200, while a guide name reads 0.
        If Source.Y Is Nothing OrElse Not Source.Y.HasValue OrElse Not Long.TryParse(Source.Y.Value, value) Then Return 0

        Return value
      End Get
    End Property

  End Class
End Namespace
