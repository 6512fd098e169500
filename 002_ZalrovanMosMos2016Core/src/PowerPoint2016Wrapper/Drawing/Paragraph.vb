Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Drawing
Imports System.Text
Imports Wrp = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' Paragraph
  ''' </summary>
  Public Class Paragraph : Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Paragraph)
    Private _paragraphProperties As ParagraphProperties
    Private _runs As Runs

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Paragraph)
      MyBase.New(document, source)
      ' Built eagerly from this wrapper, so Runs is never Nothing.
      _runs = New Runs(document, Me)
    End Sub

    ''' <summary>
    ''' Paragraph Properties
    ''' </summary>
    ''' <returns>ParagraphProperties</returns>
    Public ReadOnly Property ParagraphProperties As ParagraphProperties
      Get
        If Source.ParagraphProperties Is Nothing Then Return Nothing
        If _paragraphProperties Is Nothing Then _paragraphProperties = New ParagraphProperties(Document, Source.ParagraphProperties)
        Return _paragraphProperties
      End Get
    End Property

    ''' <summary>
    ''' Runs
    ''' </summary>
    ''' <returns>Runs</returns>
    Public ReadOnly Property Runs As Runs
      Get
        Return _runs
      End Get
    End Property

    ''' <summary>
    ''' Gets the concatenated inner text of all descendants.
    ''' </summary>
    Public ReadOnly Property InnerText As String
      Get
        ' Includes text of every descendant, such as field text, and adds nothing for breaks,
        ' unlike Text.
        Return Source.InnerText
      End Get
    End Property

    ''' <summary>
    ''' Gets the concatenated text of all run text elements.
    ''' <para>If the module is failed to produce run text elements, returns string.Empty.</para>
    ''' </summary>
    Public ReadOnly Property Text As String
      Get
        Dim result As New StringBuilder
        ' Only direct children are scanned; fields and other non-run elements add nothing.
        For Each element As OpenXmlElement In Source.ChildElements
          If TypeOf element Is DocumentFormat.OpenXml.Drawing.Run Then
            Dim sourceRun As DocumentFormat.OpenXml.Drawing.Run = CType(element, DocumentFormat.OpenXml.Drawing.Run)
            ' Only the first text element of a run is taken.
            Dim texts As DocumentFormat.OpenXml.Drawing.Text = sourceRun.Elements(Of DocumentFormat.OpenXml.Drawing.Text).FirstOrDefault
            If texts Is Nothing Then Continue For
            result.Append(texts.Text)
          ElseIf TypeOf element Is DocumentFormat.OpenXml.Drawing.Break Then
            '改行をCrLfに変換する
            result.AppendLine()
          End If
        Next
        ' e.g. "Hello", a break, then "World" gives "Hello" & CrLf & "World"; AppendLine writes
        ' Environment.NewLine.
        Return result.ToString
      End Get
    End Property

    ''' <summary>
    ''' Gets the list of texts of run text elements.
    ''' <para>If the module is failed to produce run text elements, returns Empty list.</para>
    ''' </summary>
    Public ReadOnly Property RunTexts As List(Of String)
      Get
        Dim result As New List(Of String)
        For Each sourceRun As DocumentFormat.OpenXml.Drawing.Run In Source.Elements(Of DocumentFormat.OpenXml.Drawing.Run)()
          ' One entry per direct-child run, in document order, with breaks omitted; a new list is
          ' built on every read.
          result.Add(sourceRun.InnerText)
        Next

        Return result
      End Get
    End Property

    ''' <summary>
    ''' Gets the break existsance.
    ''' </summary>
    Public ReadOnly Property HasBreak As Boolean
      Get
        ' Counts only direct-child breaks.
        Return 0 < Source.Elements(Of DocumentFormat.OpenXml.Drawing.Break).Count
      End Get
    End Property

  End Class
End Namespace
