Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' This element specifies a path of shape vertices, segments, and so forth which, when combined, comprise a geographic figure.
  ''' </summary>
  Public Class Path
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Path)

    ''' <summary>
    ''' Width and Height give the size of this path's coordinate system; both read 0 when absent.
    ''' </summary>
    Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Path)
      MyBase.New(document, source)
    End Sub

    ''' <summary>
    ''' Height
    ''' </summary>
    Public ReadOnly Property Height As Long
      Get
        ' HasValue is also tested, so an attribute that is present but holds no value reads 0 as
        ' well.
        If Source.Height IsNot Nothing AndAlso Source.Height.HasValue Then
          Return Source.Height.Value
        End If
        Return 0
      End Get
    End Property

    ''' <summary>
    ''' Width
    ''' </summary>
    Public ReadOnly Property Width As Long
      Get
        If Source.Width IsNot Nothing AndAlso Source.Width.HasValue Then
          Return Source.Width.Value
        End If
        Return 0
      End Get
    End Property

  End Class
End Namespace
