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
  ''' Wraps a time node element and exposes only its numeric val attribute, as an unsigned integer.
  ''' </summary>
  Public Class TimeNode
    Inherits Wrapper(Of SP.TimeNode)

    Private ReadOnly _val As UInteger

    Public Sub New(document As PresentationDocument, source As SP.TimeNode)
      MyBase.New(document, source)
      ' A missing val leaves 0, which is indistinguishable from an explicit 0. The value is read
      ' once, at construction.
      If source.Val IsNot Nothing Then
        ' Value unwraps the SDK's attribute holder. It is reached only after the Nothing check, so
        ' a node without val does not fail construction.
        _val = source.Val.Value
      End If
    End Sub

    ''' <summary>
    ''' Returns the captured number, so repeated reads give the same result even if the element
    ''' changes.
    ''' </summary>
    Public ReadOnly Property Val As UInteger
      Get
        Return _val
      End Get
    End Property
  End Class
End Namespace
