' Builds the presentation's slide collection from every slide part in the document and sorts it
' into the order given by the presentation's slide id list. Alongside the list it keeps a map from
' slide id to slide and a separately sorted list of ids, so slides can be fetched by id, by rank
' of id, or by title or number text.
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
  Public Class Slides
    Inherits VirtualListWrapper(Of Slide)

    ''' <summary>
    ''' Orders slides by where each slide's id sits in the presentation's SlideIdList values. For
    ''' example, with values {256, 258, 257}, the slide with id 257 gets number 2 and sorts after
    ''' the slide with id 258.
    ''' </summary>
    Private Class SlideNumberComparer
      Implements IComparer(Of Slide)

      Private ReadOnly _document As PresentationDocument

      Public Sub New(ByVal document As PresentationDocument)
        _document = document
      End Sub

      Public Function Compare(ByVal x As Slide, ByVal y As Slide) As System.Int32 Implements System.Collections.Generic.IComparer(Of Slide).Compare
        Dim uriX As String = x.Source.SlidePart.Uri.ToString()
        Dim uriY As String = y.Source.SlidePart.Uri.ToString()

        ' Each comparison looks the id up by the part URI string, so every slide being sorted must
        ' have an entry in SlideIdList.
        Dim idX As UInteger = _document.Presentation.SlideIdList(uriX)
        Dim idY As UInteger = _document.Presentation.SlideIdList(uriY)

        Dim numberX As Integer = _document.Presentation.SlideIdList.Values.IndexOf(idX)
        Dim numberY As Integer = _document.Presentation.SlideIdList.Values.IndexOf(idY)

        Return numberX.CompareTo(numberY)
      End Function
    End Class

    ''' <summary>
    ''' Keyed by slide id; Initialize fills it once and nothing here changes it afterwards.
    ''' </summary>
    Private ReadOnly _slideIdDictionary As Dictionary(Of UInt32, Slide) = New Dictionary(Of UInt32, Slide)()
    ''' <summary>
    ''' Ascending ids rather than list order: with ids {256, 258, 257}, this becomes {256, 257,
    ''' 258}, while the sorted slides keep the order 256, 258, 257.
    ''' </summary>
    Private ReadOnly _slideIds As List(Of UInt32) = New List(Of UInt32)
    Public Sub New(ByVal document As PresentationDocument)
      MyBase.New(document)
      Initialize(document)
    End Sub

    Private Sub Initialize(ByVal document As PresentationDocument)
      For Each sdp As SlidePart In document.SlideParts
        Dim currentSlide As Slide = New Slide(document, DirectCast(sdp.RootElement, SP.Slide))
        MyBase.Add(currentSlide)
        ' Dictionary.Add throws if two slide parts map to the same id.
        _slideIdDictionary.Add(document.Presentation.SlideIdList(sdp.Uri.ToString()), currentSlide)
        _slideIds.Add(document.Presentation.SlideIdList(sdp.Uri.ToString()))
      Next

      MyBase.Sort(New SlideNumberComparer(document))
      _slideIds.Sort()
    End Sub

    Public Function GetById(ByVal id As UInteger) As Slide
      ' An id that is not in the map throws KeyNotFoundException instead of returning Nothing.
      Return _slideIdDictionary(id)
    End Function

    Public Function GetByCreateIndex(ByVal index As Integer) As Slide
      ' Indexes the ascending id list, so index 0 is the slide with the lowest id, whatever its
      ' place in the slide order; an index outside the list throws ArgumentOutOfRangeException.
      Return _slideIdDictionary(_slideIds(index))
    End Function

    Public Function GetBySlideTitle(ByVal value As String) As Slide
      ' Returns the first slide in sorted order whose title equals value exactly, or Nothing; a
      ' Nothing value throws because Equals is called on it.
      Return Me.FirstOrDefault(Function(s) value.Equals(s.SlideTitle))
    End Function

    Public Function GetByCenteredTitle(ByVal value As String) As Slide
      Return Me.FirstOrDefault(Function(s) value.Equals(s.CenteredTitle))
    End Function

    Public Function GetBySlideNumber(ByVal value As String) As Slide
      Return Me.FirstOrDefault(Function(s) value.Equals(s.SlideNumber))
    End Function

    Public ReadOnly Property SlideIdDictionary As Dictionary(Of UInt32, Slide)
      Get
        Return _slideIdDictionary
      End Get
    End Property
  End Class
End Namespace
