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
  ''' Read-only view over a strips transition element that exposes only its corner direction, read
  ''' from the element on each call.
  ''' </summary>
  Public Class StripsTransition
    Inherits Wrapper(Of SP.StripsTransition)

    Public Sub New(document As PresentationDocument, source As SP.StripsTransition)
      MyBase.New(document, source)
    End Sub

    Public ReadOnly Property Direction As SP.TransitionCornerDirectionValues
      Get
        ' Unlike the split transition's properties, this has no fallback for a missing dir
        ' attribute. The attribute goes straight through CType.
        Return CType(Source.Direction, SP.TransitionCornerDirectionValues)
      End Get
    End Property
  End Class
End Namespace
