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
  ''' List of keyframe wrappers for a time animate value list, built eagerly in document order.
  ''' </summary>
  Public Class TimeAnimateValueList
    Inherits ListWrapper(Of SP.TimeAnimateValueList, TimeAnimateValue)

    Public Sub New(document As PresentationDocument, source As SP.TimeAnimateValueList)
      MyBase.New(document, source)
      ' Only direct TimeAnimateValue children are taken, each as its own wrapper. An element with
      ' three keyframes gives a list of three, and an empty element gives an empty list.
      For Each tav As SP.TimeAnimateValue In source.Elements(Of SP.TimeAnimateValue)()
        MyBase.Add(New TimeAnimateValue(document, tav))
      Next
    End Sub
  End Class
End Namespace
