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
  ''' Wraps a shape transform and exposes its offset (position) and extents (size) as wrapper
  ''' objects.
  ''' </summary>
  Public Class Transform
    Inherits Wrapper(Of SP.Transform)

    Private ReadOnly _slide As Slide

    ''' <summary>
    ''' Cache for the offset wrapper. It is filled on the first call that finds the element and kept
    ''' afterwards.
    ''' </summary>
    Private _offset As Offset
    ''' <summary>
    ''' Cache for the extents wrapper, filled the same way as the offset cache.
    ''' </summary>
    Private _extents As Extents
    Public Sub New(ByVal document As PresentationDocument, ByVal slide As Slide, ByVal source As SP.Transform)
      MyBase.New(document, source)
    End Sub


    Public ReadOnly Property Offset As Offset
      Get
        ' Nothing while the element is absent. Otherwise one wrapper is created lazily and reused.
        ' Extents follows the same rule.
        If Source.Offset Is Nothing Then
          ' The element check comes before the cache, so a removed offset reads as Nothing even
          ' though a wrapper was cached earlier.
          Return Nothing
        End If

        If _offset Is Nothing Then
          _offset = New Offset(Document, Source.Offset)
        End If

        Return _offset
      End Get
    End Property

    ''' <summary>
    ''' Follows the same check-then-cache path as Offset, applied to the extents child.
    ''' </summary>
    Public ReadOnly Property Extents As Extents
      Get
        If Source.Extents Is Nothing Then
          Return Nothing
        End If

        If _extents Is Nothing Then
          _extents = New Extents(Document, Source.Extents)
        End If

        Return _extents
      End Get
    End Property
  End Class
End Namespace
