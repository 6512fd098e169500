' Wraps a slide text body, building its paragraph collection at construction and its body
' properties and joined text lazily. Paragraphs receives this wrapper rather than the raw element,
' and Text reads through that collection.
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
  Public Class TextBody
    Inherits Wrapper(Of SP.TextBody)

    Private _bodyProperties As BodyProperties
    Private ReadOnly _paragraphs As Paragraphs

    Private _text As String = Nothing
    Public Sub New(ByVal document As PresentationDocument, ByVal source As SP.TextBody)
      MyBase.New(document, source)
      ' Built once, with this wrapper as its owner, so the paragraph set is fixed from
      ' construction onward.
      _paragraphs = New Paragraphs(document, Me)
    End Sub


    Public ReadOnly Property BodyProperties As BodyProperties
      Get
        If Source.BodyProperties Is Nothing Then
          Return Nothing
        End If

        If _bodyProperties Is Nothing Then
          ' Built on the first read while body properties exist, and reused afterwards; Nothing is
          ' returned when the element has none.
          _bodyProperties = New BodyProperties(Document, Source.BodyProperties)
        End If

        Return _bodyProperties
      End Get
    End Property

    Public ReadOnly Property Paragraphs As Paragraphs
      Get
        Return _paragraphs
      End Get
    End Property

    Public ReadOnly Property Text As String
      Get
        ' The joined text is cached on first read and never rebuilt, so later edits are not
        ' reflected; a body with no paragraphs caches an empty string, which is not Nothing, so it
        ' stays cached too.
        If _text IsNot Nothing Then
          Return _text
        End If

        Dim sb As StringBuilder = New StringBuilder()
        For Each p As Paragraph In Paragraphs
          sb.Append(p.Text)
          ' A line break goes between paragraphs but not after the last one, so paragraphs "A" and
          ' "B" give "A", newline, "B"; the last paragraph is detected through Equals against
          ' LastOrDefault.
          If Not p.Equals(Paragraphs.LastOrDefault()) Then
            sb.AppendLine()
          End If
        Next

        _text = sb.ToString()

        Return _text
      End Get
    End Property

  End Class
End Namespace
