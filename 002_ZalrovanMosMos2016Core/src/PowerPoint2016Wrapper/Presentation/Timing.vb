' Wraps a slide's timing element. The time node list is wrapped once in the constructor, while the
' build list is wrapped on first read and then cached. Either property gives Nothing when the
' element has no such child.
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
  Public Class Timing
    Inherits Wrapper(Of SP.Timing)

    Private ReadOnly _timeNodeList As TimeNodeList
    Private _buildList As BuildList

    Public Sub New(ByVal document As PresentationDocument, ByVal source As SP.Timing)
      MyBase.New(document, source)
      ' Without a time node list the field stays Nothing for the wrapper's lifetime, even if one
      ' is added to the element later.
      If source.TimeNodeList IsNot Nothing Then
        _timeNodeList = New TimeNodeList(document, source.TimeNodeList)
      End If
    End Sub

    Public ReadOnly Property TimeNodeList As TimeNodeList
      Get
        Return _timeNodeList
      End Get
    End Property

    Public ReadOnly Property BuildList As BuildList
      Get
        If _buildList IsNot Nothing Then
          Return _buildList
        End If

        ' While the element has no build list nothing is cached, so each read checks again and a
        ' build list added later is still found.
        If _buildList Is Nothing AndAlso Source.BuildList IsNot Nothing Then
          _buildList = New BuildList(Document, Source.BuildList)
        End If

        Return _buildList
      End Get
    End Property
  End Class
End Namespace
