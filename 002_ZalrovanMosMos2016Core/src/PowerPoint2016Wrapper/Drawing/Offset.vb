' Exposes the X and Y coordinates of a drawing offset element as Long values, reading the wrapped
' element on each access instead of caching them.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
  Public Class Offset
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Offset)

    Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Offset)
      MyBase.New(document, source)
    End Sub

    Public ReadOnly Property X As Long
      Get
        ' An absent attribute reads as 0, the same as an explicit zero.
        If Source.X Is Nothing Then Return 0
        Return Source.X.Value
      End Get
    End Property

    Public ReadOnly Property Y As Long
      Get
        If Source.Y Is Nothing Then Return 0
        Return Source.Y.Value
      End Get
    End Property
  End Class
End Namespace
