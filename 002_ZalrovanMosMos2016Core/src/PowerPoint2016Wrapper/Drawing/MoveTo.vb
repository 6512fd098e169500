Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' This element specifies the starting point in the path and it can also start a new shape.There can be many starting points for a shapes (providing many disconnected shapes in the group of shapes).
  ''' </summary>
  Public Class MoveTo : Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.MoveTo)
    ''' <summary>
    ''' Cached wrapper for the start point, built on first read of Point and reused afterwards.
    ''' </summary>
    Private _point As Point

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.MoveTo)
      MyBase.New(document, source)
    End Sub

    ''' <summary>
    ''' Vector end point
    ''' </summary>
    ''' <returns>Point</returns>
    Public ReadOnly Property Point As Point
      Get
        ' Tested before the cache, so an absent point always reads Nothing, even after a wrapper
        ' was cached.
        If Source.Point Is Nothing Then Return Nothing
        If _point Is Nothing Then _point = New Point(Document, Source.Point)
        Return _point
      End Get
    End Property

  End Class
End Namespace
