' Wraps a timing target element and builds a ShapeTarget wrapper lazily from its shape target
' child.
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
  Public Class TargetElement
    Inherits Wrapper(Of SP.TargetElement)

    Private _shapeTarget As ShapeTarget

    Public Sub New(document As PresentationDocument, source As SP.TargetElement)
      MyBase.New(document, source)
    End Sub

    Public ReadOnly Property ShapeTarget As ShapeTarget
      Get
        ' The presence check runs before the cache, so a removed shape target gives Nothing;
        ' otherwise the wrapper is built on the first read and reused after that.
        If Source.ShapeTarget Is Nothing Then
          Return Nothing
        End If

        If _shapeTarget Is Nothing Then
          _shapeTarget = New ShapeTarget(Document, Source.ShapeTarget)
        End If
        Return _shapeTarget
      End Get
    End Property
  End Class
End Namespace
