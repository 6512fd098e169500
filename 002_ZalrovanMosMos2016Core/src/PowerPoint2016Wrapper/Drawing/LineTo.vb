Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' This element specifies the existence of a line segment in a custom geometry path.
  ''' </summary>
  Public Class LineTo : Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.LineTo)
    ''' <summary>
    ''' Cached wrapper for the end point, filled on first read of Point and reused afterwards.
    ''' </summary>
    Private _point As Point

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.LineTo)
      MyBase.New(document, source)
    End Sub

    ''' <summary>
    ''' Vector end point
    ''' </summary>
    ''' <returns>Point</returns>
    Public ReadOnly Property Point As Point
      Get
        ' Checked before the cache, so an absent point always reads Nothing.
        If Source.Point Is Nothing Then Return Nothing
        If _point Is Nothing Then _point = New Point(Document, Source.Point)
        Return _point
      End Get
    End Property

  End Class
End Namespace
