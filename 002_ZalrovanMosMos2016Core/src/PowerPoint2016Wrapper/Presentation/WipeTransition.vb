' Wraps a wipe transition element and exposes only its direction. The constructor just passes the
' document and element on to the base wrapper.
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
  Public Class WipeTransition
    Inherits Wrapper(Of SP.WipeTransition)

    Public Sub New(document As PresentationDocument, source As SP.WipeTransition)
      MyBase.New(document, source)
    End Sub

    Public ReadOnly Property Direction As DocumentFormat.OpenXml.EnumValue(Of SP.TransitionSlideDirectionValues)
      Get
        ' The direction attribute is read through the SideDirectionTransitionType base, and its
        ' enum value is wrapped again as an EnumValue of TransitionSlideDirectionValues for the
        ' caller.
        Return CType(DirectCast(Source, SP.SideDirectionTransitionType).Direction.Value, DocumentFormat.OpenXml.EnumValue(Of SP.TransitionSlideDirectionValues))
      End Get
    End Property
  End Class
End Namespace
