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
  ''' Wraps each direct Condition child eagerly, in document order.
  ''' </summary>
  Public Class StartConditionList
    Inherits ListWrapper(Of SP.StartConditionList, Condition)

    ''' <summary>
    ''' The list is filled only here. Conditions added to or removed from the element afterwards are
    ''' not reflected, because nothing re-reads the children.
    ''' </summary>
    Public Sub New(ByVal document As PresentationDocument, ByVal source As SP.StartConditionList)
      MyBase.New(document, source)
      ' Elements(Of T) yields only direct children of that type, so nested conditions and other
      ' child kinds are skipped. An element with no conditions gives an empty list.
      For Each c As SP.Condition In source.Elements(Of SP.Condition)()
        MyBase.Add(New Condition(document, c))
      Next
    End Sub
  End Class
End Namespace
