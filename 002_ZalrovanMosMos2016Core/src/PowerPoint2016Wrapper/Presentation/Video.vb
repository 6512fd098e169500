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
  ''' Wraps a video element. Everything it exposes goes through its common media node child, which
  ''' is wrapped on demand.
  ''' </summary>
  Public Class Video
    Inherits Wrapper(Of SP.Video)

    ''' <summary>
    ''' Holds the single CommonMediaNode wrapper after the first access. It stays Nothing until a
    ''' call finds the child element.
    ''' </summary>
    Private _commonMediaNode As CommonMediaNode

    Public Sub New(ByVal document As PresentationDocument, ByVal source As SP.Video)
      MyBase.New(document, source)
    End Sub

    Public ReadOnly Property CommonMediaNode As CommonMediaNode
      Get
        ' Nothing while the media node is absent. Otherwise one wrapper is created lazily and
        ' reused.
        If Source.CommonMediaNode Is Nothing Then
          Return Nothing
        End If

        ' The cache is consulted only after the element check, so callers get Nothing whenever the
        ' child is missing, even if a wrapper was created earlier.
        If _commonMediaNode Is Nothing Then
          _commonMediaNode = New CommonMediaNode(Document, Source.CommonMediaNode)
        End If
        Return _commonMediaNode
      End Get
    End Property

  End Class
End Namespace
