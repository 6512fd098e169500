' Builds a list of Paragraph wrappers from a text body, with one constructor for each of three
' text-body wrapper kinds. Each constructor stores its text body in its own field, leaving the
' other two as Nothing. It then adds one Paragraph for each paragraph child of the body's source,
' in document order.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports Wrp = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' Paragraphs
  ''' </summary>
  Public Class Paragraphs : Inherits VirtualListWrapper(Of Paragraph)
    Private ReadOnly _pTextBody As Wrp.Presentation.TextBody
    Private ReadOnly _dTextBody As TextBody
    Private ReadOnly _dspTextBody As Wrp.OpenXml.Office.Drawing.TextBody

    Public Sub New(document As PresentationDocument, textBody As Wrp.Presentation.TextBody)
      MyBase.New(document)

      _pTextBody = textBody
      ' Only direct children are enumerated, so paragraphs nested deeper are not added. An empty
      ' body gives an empty list.
      For Each sourceParagraph As DocumentFormat.OpenXml.Drawing.Paragraph In textBody.Source.Elements(Of DocumentFormat.OpenXml.Drawing.Paragraph)()
        Add(New Paragraph(document, sourceParagraph))
      Next
    End Sub

    Public Sub New(document As PresentationDocument, textBody As Wrp.Drawing.TextBody)
      MyBase.New(document)

      _dTextBody = textBody
      For Each sourceParagraph As DocumentFormat.OpenXml.Drawing.Paragraph In textBody.Source.Elements(Of DocumentFormat.OpenXml.Drawing.Paragraph)()
        Add(New Paragraph(document, sourceParagraph))
      Next
    End Sub

    Public Sub New(document As PresentationDocument, textBody As Wrp.OpenXml.Office.Drawing.TextBody)
      MyBase.New(document)
      _dspTextBody = textBody
      For Each sourceParagraph As DocumentFormat.OpenXml.Drawing.Paragraph In textBody.Source.Elements(Of DocumentFormat.OpenXml.Drawing.Paragraph)()
        Add(New Paragraph(document, sourceParagraph))
      Next
    End Sub
  End Class
End Namespace
