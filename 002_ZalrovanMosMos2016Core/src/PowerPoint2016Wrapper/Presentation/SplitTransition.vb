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
  ''' Read-only view over a split transition element. Both properties read the element's attributes
  ''' on each call, so later edits to the element show through, and nothing is cached.
  ''' </summary>
  Public Class SplitTransition
    Inherits Wrapper(Of SP.SplitTransition)

    ''' <summary>
    ''' The document and element go to the base wrapper, and this class keeps no state of its own.
    ''' </summary>
    Public Sub New(document As PresentationDocument, source As SP.SplitTransition)
      MyBase.New(document, source)
    End Sub

    Public ReadOnly Property Direction As SP.TransitionInOutDirectionValues
      Get
        ' An absent attribute yields the enum's zero value, which cannot be told apart from an
        ' explicit attribute holding that value.
        Return If(Source.Direction Is Nothing, CType(Nothing, SP.TransitionInOutDirectionValues), Source.Direction.Value)
      End Get
    End Property

    ''' <summary>
    ''' Orientation is read independently of Direction, so either one can be present while the other
    ''' falls back.
    ''' </summary>
    Public ReadOnly Property Orientation As SP.DirectionValues
      Get
        ' Same fallback as Direction.
        Return If(Source.Orientation Is Nothing, CType(Nothing, SP.DirectionValues), Source.Orientation.Value)
      End Get
    End Property
  End Class
End Namespace
