' Resolves a diagram's four relationship IDs against the slide's part and wraps the colors, data
' model, layout and style roots they point to, all at construction. It then takes the number from
' the layout part's URI and looks among the slide's persisted diagram drawing parts for one with
' the matching drawing URI, wrapping it if found. The slide is kept and exposed alongside these
' wrappers.
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Namespace PowerPoint2016Wrapper.Diagram
Public Class RelationshipIds
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.RelationshipIds)

    ''' <summary>
    ''' Filled with the layout number; for example, 3 gives /ppt/diagrams/drawing3.xml.
    ''' </summary>
    Private Const DrawingUriFormat As String = "/ppt/diagrams/drawing{0}.xml"

    Private ReadOnly _slide As Slide
    Private ReadOnly _colorsDefinition As ColorsDefinition
    Private ReadOnly _dataModel As DataModelRoot
    Private ReadOnly _drawing As Drawing.Drawing
    Private ReadOnly _layoutDefinition As LayoutDefinition
    Private ReadOnly _styleDefinition As StyleDefinition

    Public Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.Diagrams.RelationshipIds)
        MyBase.New(document, source)
        _slide = slide

        ' All four ID attributes must be present, since .Value is read without a presence check.
        Dim colorsRelId = source.ColorPart.Value
        Dim dataRelId = source.DataPart.Value
        Dim layoutRelId = source.LayoutPart.Value
        Dim styleRelId = source.StylePart.Value

        Dim dataIdPartPair = GetIdPartPair(slide, dataRelId)

        ' Every ID must name a relationship of the slide part whose target is of the requested
        ' part type; see GetPart.
        Dim colorsPart = GetPart(Of DiagramColorsPart)(slide, colorsRelId)
        Dim dataPart = GetPart(Of DiagramDataPart)(slide, dataRelId)
        Dim layoutPart = GetPart(Of DiagramLayoutDefinitionPart)(slide, layoutRelId)
        Dim stylePart = GetPart(Of DiagramStylePart)(slide, styleRelId)

        _colorsDefinition = New ColorsDefinition(document, colorsPart.ColorsDefinition)
        _dataModel = New DataModelRoot(document, dataPart.DataModelRoot)
        _layoutDefinition = New LayoutDefinition(document, layoutPart.LayoutDefinition)
        _styleDefinition = New StyleDefinition(document, stylePart.StyleDefinition)

        ' The layout wrapper must already be built here, because the number comes from the URI of
        ' its element's part.
        Dim definisionNumber = ToDefinisionNumber(_layoutDefinition.Source.DiagramLayoutDefinitionPart.Uri)
        Dim layoutUriString = String.Format(DrawingUriFormat, definisionNumber)
        ' URIs are compared as exact, case-sensitive strings, and the first match wins; with no
        ' match, Drawing stays Nothing.
        For Each diagramPersistLayoutPart In slide.Source.SlidePart.DiagramPersistLayoutParts
            If String.Equals(diagramPersistLayoutPart.Uri.ToString, layoutUriString) Then
                _drawing = New Drawing.Drawing(document, diagramPersistLayoutPart.Drawing)
                Exit For
            End If
        Next
    End Sub

    Private Function GetIdPartPair(ByVal slide As Slide, ByVal partId As String) As IdPartPair
        ' Scans the slide part's child parts for the pair whose relationship ID equals the given
        ' ID exactly, and yields Nothing when none matches.
        Return slide.Source.SlidePart.Parts.Where(Function(p) p.RelationshipId.Equals(partId)).FirstOrDefault()
    End Function

    Private Function GetPart(Of T As OpenXmlPart)(ByVal slide As Slide, ByVal partId As String) As T
        Dim idPartPair = GetIdPartPair(slide, partId)
        ' With no matching relationship, idPartPair is Nothing and reading its part throws; a part
        ' of another type makes CType throw InvalidCastException.
        Return CType(idPartPair.OpenXmlPart, T)
    End Function

    Private Function ToDefinisionNumber(ByVal layoutUri As Uri) As Integer
        Dim layoutUriString = layoutUri.ToString()
        ' Strips the fixed prefix and the extension, so /ppt/diagrams/layout3.xml gives 3; a URI
        ' without that prefix, or with no number, makes Integer.Parse throw FormatException.
        Dim definisionNumber = layoutUriString.Replace("/ppt/diagrams/layout", String.Empty).Replace(".xml", String.Empty)
        Return Integer.Parse(definisionNumber)
    End Function


    Public ReadOnly Property Slide As Slide
        Get
            Return _slide
        End Get
    End Property

    Public ReadOnly Property ColorsDefinition As ColorsDefinition
        Get
            Return _colorsDefinition
        End Get
    End Property

    Public ReadOnly Property DataModel As DataModelRoot
        Get
            Return _dataModel
        End Get
    End Property

    Public ReadOnly Property Drawing As Drawing.Drawing
        Get
            Return _drawing
        End Get
    End Property

    Public ReadOnly Property LayoutDefinition As LayoutDefinition
        Get
            Return _layoutDefinition
        End Get
    End Property

    Public ReadOnly Property StyleDefinition As StyleDefinition
        Get
            Return _styleDefinition
        End Get
    End Property

End Class
End Namespace
