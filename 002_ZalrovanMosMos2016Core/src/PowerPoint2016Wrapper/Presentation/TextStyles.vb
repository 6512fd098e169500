Imports System.Collections.Generic
Imports System.Linq
Imports System.Text
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.P14
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.P15
Imports SP = DocumentFormat.OpenXml.Presentation
Imports O2010S = DocumentFormat.OpenXml.Office2010.PowerPoint
Imports O2013S = DocumentFormat.OpenXml.Office2013.PowerPoint

Namespace PowerPoint2016Wrapper.Presentation
  ''' <summary>
  ''' Wraps the text styles element but exposes only its body style. Other style children are not
  ''' wrapped.
  ''' </summary>
  Public Class TextStyles
    Inherits Wrapper(Of SP.TextStyles)

    ''' <summary>
    ''' Assigned only in the constructor, so it reflects the body style present at construction. A
    ''' body style added to the element later is not picked up.
    ''' </summary>
    Private ReadOnly _bodyStyle As BodyStyle

    Public Sub New(ByVal document As PresentationDocument, ByVal source As SP.TextStyles)
      MyBase.New(document, source)
      ' BodyStyle stays Nothing when the element has no body style.
      If source.BodyStyle IsNot Nothing Then
        _bodyStyle = New BodyStyle(document, source.BodyStyle)
      End If
    End Sub

    ''' <summary>
    ''' Returns the same instance on every call.
    ''' </summary>
    Public ReadOnly Property BodyStyle As BodyStyle
      Get
        Return _bodyStyle
      End Get
    End Property
  End Class
End Namespace
