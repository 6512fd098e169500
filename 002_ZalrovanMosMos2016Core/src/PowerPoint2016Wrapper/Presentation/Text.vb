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
  Public Class Text
    Inherits Wrapper(Of SP.Text)

    Private ReadOnly _text As String
    ''' <summary>
    ''' The text is captured at construction, so later edits to the element are not seen through Text.
    ''' </summary>
    Public Sub New(document As PresentationDocument, source As SP.Text)
      MyBase.New(document, source)
      _text = source.Text
    End Sub

    Public ReadOnly Property Text As String
      Get
        Return _text
      End Get
    End Property
  End Class
End Namespace
