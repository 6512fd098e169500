Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' This element specifies a picture that is to be used as a bullet for the paragraph which this bullet is specified in. The relationship id of the bullet image is specified by the relationship ID reference attribute in the bullet blip XML element.
  ''' </summary>
  Public Class PictureBullet : Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.PictureBullet)
    ''' <summary>
    ''' Built from the blip element on first read and reused afterwards.
    ''' </summary>
    Private _blip As Blip

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.PictureBullet)
      MyBase.New(document, source)
    End Sub

    ''' <summary>
    ''' Blip
    ''' </summary>
    ''' <returns>Blip</returns>
    Public ReadOnly Property Blip As Blip
      Get
        ' A picture bullet without a blip reads Nothing; the check precedes the cache.
        If Source.Blip Is Nothing Then Return Nothing
        If _blip Is Nothing Then _blip = New Blip(Document, Source.Blip)
        Return _blip
      End Get
    End Property

  End Class
End Namespace
