' Wraps a slide's time node list. The wrapper for its parallel time node is built once, at
' construction, and common time nodes anywhere beneath the list can be looked up by id.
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
  Public Class TimeNodeList
    Inherits Wrapper(Of SP.TimeNodeList)

    Private ReadOnly _parallelTimeNode As ParallelTimeNode

    Public Sub New(document As PresentationDocument, source As SP.TimeNodeList)
      MyBase.New(document, source)
      _parallelTimeNode = New ParallelTimeNode(document, source.ParallelTimeNode)
    End Sub

    Public ReadOnly Property ParallelTimeNode As ParallelTimeNode
      Get
        Return _parallelTimeNode
      End Get
    End Property

    ''' <summary>
    ''' Searches every descendant in document order and wraps the first CommonTimeNode whose Id
    ''' equals the argument; with no match the wrapper is given Nothing. Since Id is unsigned, an
    ''' argument of -1 never matches.
    ''' </summary>
    Public Function GetCommonTimeNodeById(ByVal Id As Integer) As CommonTimeNode
      Return New CommonTimeNode(Document, Source.Descendants(Of SP.CommonTimeNode)().FirstOrDefault(Function(c) c.Id.Value = Id))
    End Function
  End Class
End Namespace
