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
  ''' Slides of one presentation, kept in presentation order, with a second index by slide id. The
  ''' list is built once at construction and does not follow later changes to the package.
  ''' </summary>
  Public Class Slides
    Inherits VirtualListWrapper(Of Slide)

    ''' <summary>
    ''' Orders slides by where their id sits in SlideIdList.Values, which is their position in the
    ''' show, not the id value or the part order.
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

        Dim idX As UInteger = _document.Presentation.SlideIdList(uriX)
        Dim idY As UInteger = _document.Presentation.SlideIdList(uriY)

        ' The position decides the order, not the id. With Values 256, 259, 257, the slide with id
        ' 259 sorts second even though 257 is smaller.
        Dim numberX As Integer = _document.Presentation.SlideIdList.Values.IndexOf(idX)
        Dim numberY As Integer = _document.Presentation.SlideIdList.Values.IndexOf(idY)

        Return numberX.CompareTo(numberY)
      End Function
    End Class

    Private ReadOnly _slideIdDictionary As Dictionary(Of UInt32, Slide) = New Dictionary(Of UInt32, Slide)()
    Private ReadOnly _slideIds As List(Of UInt32) = New List(Of UInt32)
    Public Sub New(ByVal document As PresentationDocument)
      MyBase.New(document)
      Initialize(document)
    End Sub

    Private Sub Initialize(ByVal document As PresentationDocument)
      ' SlideParts yields parts in package order, which need not match the show order. The Sort
      ' below puts the list into presentation order.
      For Each sdp As SlidePart In document.SlideParts
        Dim currentSlide As Slide = New Slide(document, DirectCast(sdp.RootElement, SP.Slide))
        MyBase.Add(currentSlide)
        ' Dictionary.Add throws if two parts map to the same id, so ids must be unique within the
        ' presentation.
        _slideIdDictionary.Add(document.Presentation.SlideIdList(sdp.Uri.ToString()), currentSlide)
        _slideIds.Add(document.Presentation.SlideIdList(sdp.Uri.ToString()))
      Next

      ' This reorders only the list itself. _slideIds and the dictionary keep their own ordering.
      MyBase.Sort(New SlideNumberComparer(document))
      ' Ascending ids stand in for creation order, since GetByCreateIndex indexes this list. Ids
      ' 256, 258, 257 become 256, 257, 258.
      _slideIds.Sort()
    End Sub

    ''' <summary>
    ''' Throws KeyNotFoundException when no slide carries the id.
    ''' </summary>
    Public Function GetById(ByVal id As UInteger) As Slide
      Return _slideIdDictionary(id)
    End Function

    ''' <summary>
    ''' The index is zero-based into the ids sorted ascending. With ids 256, 257, 258, index 1
    ''' returns the slide with id 257. An out-of-range index throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Function GetByCreateIndex(ByVal index As Integer) As Slide
      Return _slideIdDictionary(_slideIds(index))
    End Function

    ''' <summary>
    ''' Exact, case-sensitive match that returns the first hit in presentation order, or Nothing.
    ''' value is dereferenced, so passing Nothing throws.
    ''' </summary>
    Public Function GetBySlideTitle(ByVal value As String) As Slide
      Return Me.FirstOrDefault(Function(s) value.Equals(s.SlideTitle))
    End Function

    ''' <summary>
    ''' Same matching rules as GetBySlideTitle, applied to the centered title.
    ''' </summary>
    Public Function GetByCenteredTitle(ByVal value As String) As Slide
      Return Me.FirstOrDefault(Function(s) value.Equals(s.CenteredTitle))
    End Function

    ''' <summary>
    ''' Uses String.Equals(Object), which is True only when SlideNumber holds a String with the same
    ''' characters.
    ''' </summary>
    Public Function GetBySlideNumber(ByVal value As String) As Slide
      Return Me.FirstOrDefault(Function(s) value.Equals(s.SlideNumber))
    End Function

    Public ReadOnly Property SlideIdDictionary As Dictionary(Of UInt32, Slide)
      Get
        Return _slideIdDictionary
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Wraps each direct Condition child eagerly, in document order.
  ''' </summary>
  Public Class NextConditionList
    Inherits ListWrapper(Of SP.NextConditionList, Condition)

    Public Sub New(ByVal document As PresentationDocument, ByVal source As SP.NextConditionList)
      MyBase.New(document, source)
      For Each c As SP.Condition In source.Elements(Of SP.Condition)()
        MyBase.Add(New Condition(document, c))
      Next
    End Sub
  End Class

  Public Class WipeTransition
    Inherits Wrapper(Of SP.WipeTransition)

    Public Sub New(document As PresentationDocument, source As SP.WipeTransition)
      MyBase.New(document, source)
    End Sub

    Public ReadOnly Property Direction As DocumentFormat.OpenXml.EnumValue(Of SP.TransitionSlideDirectionValues)
      Get
        ' WipeTransition derives from the side-direction base type in the SDK, so the cast always
        ' succeeds. The dir attribute is read with no fallback value.
        Return CType(DirectCast(Source, SP.SideDirectionTransitionType).Direction.Value, DocumentFormat.OpenXml.EnumValue(Of SP.TransitionSlideDirectionValues))
      End Get
    End Property
  End Class

  Public Class SplitTransition
    Inherits Wrapper(Of SP.SplitTransition)

    Public Sub New(document As PresentationDocument, source As SP.SplitTransition)
      MyBase.New(document, source)
    End Sub

    Public ReadOnly Property Direction As SP.TransitionInOutDirectionValues
      Get
        ' An absent attribute yields the enum's zero value, which cannot be told apart from an
        ' explicit attribute holding that value.
        Return If(Source.Direction Is Nothing, CType(Nothing, SP.TransitionInOutDirectionValues), Source.Direction.Value)
      End Get
    End Property

    Public ReadOnly Property Orientation As SP.DirectionValues
      Get
        ' Same fallback as Direction.
        Return If(Source.Orientation Is Nothing, CType(Nothing, SP.DirectionValues), Source.Orientation.Value)
      End Get
    End Property
  End Class


  ''' <summary>
  ''' Wraps each direct Condition child eagerly, in document order.
  ''' </summary>
  Public Class StartConditionList
    Inherits ListWrapper(Of SP.StartConditionList, Condition)

    Public Sub New(ByVal document As PresentationDocument, ByVal source As SP.StartConditionList)
      MyBase.New(document, source)
      For Each c As SP.Condition In source.Elements(Of SP.Condition)()
        MyBase.Add(New Condition(document, c))
      Next
    End Sub
  End Class

  Public Class StripsTransition
    Inherits Wrapper(Of SP.StripsTransition)

    Public Sub New(document As PresentationDocument, source As SP.StripsTransition)
      MyBase.New(document, source)
    End Sub

    Public ReadOnly Property Direction As SP.TransitionCornerDirectionValues
      Get
        Return CType(Source.Direction, SP.TransitionCornerDirectionValues)
      End Get
    End Property
  End Class

  Public Class TargetElement
    Inherits Wrapper(Of SP.TargetElement)

    Private _shapeTarget As ShapeTarget

    Public Sub New(document As PresentationDocument, source As SP.TargetElement)
      MyBase.New(document, source)
    End Sub

    Public ReadOnly Property ShapeTarget As ShapeTarget
      Get
        ' Checked on every call, so the result stays Nothing while the element is absent. Once it
        ' is found, one wrapper is created and reused.
        If Source.ShapeTarget Is Nothing Then
          Return Nothing
        End If

        If _shapeTarget Is Nothing Then
          _shapeTarget = New ShapeTarget(Document, Source.ShapeTarget)
        End If
        Return _shapeTarget
      End Get
    End Property
  End Class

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

  Public Class TextBody
    Inherits Wrapper(Of SP.TextBody)

    Private _bodyProperties As BodyProperties
    Private ReadOnly _paragraphs As Paragraphs

    Private _text As String = Nothing
    Public Sub New(ByVal document As PresentationDocument, ByVal source As SP.TextBody)
      MyBase.New(document, source)
      _paragraphs = New Paragraphs(document, Me)
    End Sub


    Public ReadOnly Property BodyProperties As BodyProperties
      Get
        If Source.BodyProperties Is Nothing Then
          Return Nothing
        End If

        If _bodyProperties Is Nothing Then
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

    ''' <summary>
    ''' Paragraph texts are joined with a line break between them and none after the last.
    ''' Paragraphs "A" and "B" give "A", Environment.NewLine, "B".
    ''' </summary>
    Public ReadOnly Property Text As String
      Get
        ' Computed once and cached. A body with no paragraphs caches the empty string, which also
        ' ends the work on later calls.
        If _text IsNot Nothing Then
          Return _text
        End If

        Dim sb As StringBuilder = New StringBuilder()
        For Each p As Paragraph In Paragraphs
          sb.Append(p.Text)
          If Not p.Equals(Paragraphs.LastOrDefault()) Then
            sb.AppendLine()
          End If
        Next

        _text = sb.ToString()

        Return _text
      End Get
    End Property

  End Class

  Public Class TextStyles
    Inherits Wrapper(Of SP.TextStyles)

    Private ReadOnly _bodyStyle As BodyStyle

    Public Sub New(ByVal document As PresentationDocument, ByVal source As SP.TextStyles)
      MyBase.New(document, source)
      ' BodyStyle stays Nothing when the element has no body style.
      If source.BodyStyle IsNot Nothing Then
        _bodyStyle = New BodyStyle(document, source.BodyStyle)
      End If
    End Sub

    Public ReadOnly Property BodyStyle As BodyStyle
      Get
        Return _bodyStyle
      End Get
    End Property
  End Class

  Public Class TimeAnimateValue
    Inherits Wrapper(Of SP.TimeAnimateValue)

    Private _commonBehavior As CommonBehavior

    Public Sub New(document As PresentationDocument, source As SP.TimeAnimateValue)
      MyBase.New(document, source)
    End Sub

    Public ReadOnly Property VariantValue As SP.VariantValue
      Get
        Return Source.VariantValue
      End Get
    End Property

    Public ReadOnly Property Time As Integer
      Get
        ' A missing or empty tm attribute reads as 0. Any non-numeric text makes CInt throw
        ' InvalidCastException.
        Return If(String.IsNullOrEmpty(CStr(Source.Time)), 0, CInt(CStr(Source.Time)))
      End Get
    End Property
  End Class

  Public Class TimeAnimateValueList
    Inherits ListWrapper(Of SP.TimeAnimateValueList, TimeAnimateValue)

    Public Sub New(document As PresentationDocument, source As SP.TimeAnimateValueList)
      MyBase.New(document, source)
      For Each tav As SP.TimeAnimateValue In source.Elements(Of SP.TimeAnimateValue)()
        MyBase.Add(New TimeAnimateValue(document, tav))
      Next
    End Sub
  End Class

  Public Class TimeNode
    Inherits Wrapper(Of SP.TimeNode)

    Private ReadOnly _val As UInteger

    Public Sub New(document As PresentationDocument, source As SP.TimeNode)
      MyBase.New(document, source)
      ' A missing val leaves 0, which is indistinguishable from an explicit 0. The value is read
      ' once, at construction.
      If source.Val IsNot Nothing Then
        _val = source.Val.Value
      End If
    End Sub

    Public ReadOnly Property Val As UInteger
      Get
        Return _val
      End Get
    End Property
  End Class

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
    ''' Searches every CommonTimeNode below this list in document order and takes the first with a
    ''' matching id. A negative Id never matches the unsigned id. When nothing matches, Nothing is
    ''' passed to the wrapper constructor; the method itself never returns Nothing.
    ''' </summary>
    Public Function GetCommonTimeNodeById(ByVal Id As Integer) As CommonTimeNode
      Return New CommonTimeNode(Document, Source.Descendants(Of SP.CommonTimeNode)().FirstOrDefault(Function(c) c.Id.Value = Id))
    End Function
  End Class

  Public Class Timing
    Inherits Wrapper(Of SP.Timing)

    Private ReadOnly _timeNodeList As TimeNodeList
    Private _buildList As BuildList

    Public Sub New(ByVal document As PresentationDocument, ByVal source As SP.Timing)
      MyBase.New(document, source)
      ' TimeNodeList is built eagerly and stays Nothing when absent. BuildList, by contrast, is
      ' built lazily.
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
        ' Re-checked on each call while the element is absent. Once the wrapper is created, the
        ' same instance is returned.
        If _buildList IsNot Nothing Then
          Return _buildList
        End If

        If _buildList Is Nothing AndAlso Source.BuildList IsNot Nothing Then
          _buildList = New BuildList(Document, Source.BuildList)
        End If

        Return _buildList
      End Get
    End Property
  End Class

  Public Class Transform
    Inherits Wrapper(Of SP.Transform)

    Private ReadOnly _slide As Slide

    Private _offset As Offset
    Private _extents As Extents
    Public Sub New(ByVal document As PresentationDocument, ByVal slide As Slide, ByVal source As SP.Transform)
      MyBase.New(document, source)
    End Sub


    Public ReadOnly Property Offset As Offset
      Get
        ' Nothing while the element is absent. Otherwise one wrapper is created lazily and reused.
        ' Extents follows the same rule.
        If Source.Offset Is Nothing Then
          Return Nothing
        End If

        If _offset Is Nothing Then
          _offset = New Offset(Document, Source.Offset)
        End If

        Return _offset
      End Get
    End Property

    Public ReadOnly Property Extents As Extents
      Get
        If Source.Extents Is Nothing Then
          Return Nothing
        End If

        If _extents Is Nothing Then
          _extents = New Extents(Document, Source.Extents)
        End If

        Return _extents
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Each typed property checks for its child element on every call, wraps only the first such
  ''' child and caches that wrapper. The properties are independent, so more than one can be
  ''' non-Nothing for the same element.
  ''' </summary>
  Public Class Transition
    Inherits Wrapper(Of SP.Transition)

    Private _flipTransition As FlipTransition
    Private _galleryTransition As GalleryTransition
    Private _prismTransition As PrismTransition
    Private _vortex As VortexTransition
    Private _presetTransition As PresetTransition
    Private _split As SplitTransition
    Private _stripsTransition As StripsTransition
    Private _wipeTransition As WipeTransition

    Public Sub New(ByVal document As PresentationDocument, ByVal source As SP.Transition)
      MyBase.New(document, source)
    End Sub

    Public ReadOnly Property StripsTransition As StripsTransition
      Get
        If Source.Elements(Of SP.StripsTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _stripsTransition Is Nothing Then
          _stripsTransition = New StripsTransition(Document, Source.Elements(Of SP.StripsTransition)().FirstOrDefault())
        End If
        Return _stripsTransition
      End Get
    End Property

    Public ReadOnly Property FlipTransition As FlipTransition
      Get
        If Source.Elements(Of O2010S.FlipTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _flipTransition Is Nothing Then
          _flipTransition = New FlipTransition(Document, Source.Elements(Of O2010S.FlipTransition)().FirstOrDefault())
        End If
        Return _flipTransition
      End Get
    End Property

    Public ReadOnly Property GalleryTransition As GalleryTransition
      Get
        If Source.Elements(Of O2010S.GalleryTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _galleryTransition Is Nothing Then
          _galleryTransition = New GalleryTransition(Document, Source.Elements(Of O2010S.GalleryTransition)().FirstOrDefault())
        End If
        Return _galleryTransition
      End Get
    End Property

    Public ReadOnly Property PrismTransition As PrismTransition
      Get
        If Source.Elements(Of O2010S.PrismTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _prismTransition Is Nothing Then
          _prismTransition = New PrismTransition(Document, Source.Elements(Of O2010S.PrismTransition)().FirstOrDefault())
        End If
        Return _prismTransition
      End Get
    End Property

    Public ReadOnly Property Duration As String
      Get
        ' Raw attribute text, Nothing when absent. It is not parsed into a number.
        Return If(Source.Duration Is Nothing, CType(Nothing, String), Source.Duration.Value)
      End Get
    End Property

    Public ReadOnly Property AdvanceOnClick As Boolean
      Get
        ' An absent advClick attribute reads as True, so the slide advances on click by default.
        Return If(Source.AdvanceOnClick Is Nothing, True, Source.AdvanceOnClick.Value)
      End Get
    End Property

    Public ReadOnly Property AdvanceAfterTime As String
      Get
        ' Raw attribute text, Nothing when absent. It is not parsed into a number.
        Return If(Source.AdvanceAfterTime Is Nothing, CType(Nothing, String), Source.AdvanceAfterTime.Value)
      End Get
    End Property

    Public ReadOnly Property Speed As SP.TransitionSpeedValues
      Get
        ' An absent speed is reported as Medium, which cannot be told apart from an explicit
        ' Medium.
        Return If(Source.Speed Is Nothing, SP.TransitionSpeedValues.Medium, Source.Speed.Value)
      End Get
    End Property

    Public ReadOnly Property IsSplit As Boolean
      Get
        ' Presence test only. Split carries the direction and orientation.
        Return Source.Elements(Of SP.SplitTransition)().Count() <> 0
      End Get
    End Property

    Public ReadOnly Property Split As SplitTransition
      Get
        If Source.Elements(Of SP.SplitTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _split Is Nothing Then
          _split = New SplitTransition(Document, Source.Elements(Of SP.SplitTransition)().FirstOrDefault())
        End If
        Return _split
      End Get
    End Property

    Public ReadOnly Property IsFade As Boolean
      Get
        ' Fade is exposed only as a flag, and no wrapper is built for it.
        Return Source.Elements(Of SP.FadeTransition)().Count() <> 0
      End Get
    End Property

    Public ReadOnly Property Vortex As VortexTransition
      Get
        If Source.Elements(Of O2010S.VortexTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _vortex Is Nothing Then
          _vortex = New VortexTransition(Document, Source.Elements(Of O2010S.VortexTransition)().FirstOrDefault())
        End If
        Return _vortex
      End Get
    End Property

    Public ReadOnly Property PresetTransition As PresetTransition
      Get
        If Source.Elements(Of O2013S.PresetTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _presetTransition Is Nothing Then
          _presetTransition = New PresetTransition(Document, Source.Elements(Of O2013S.PresetTransition)().FirstOrDefault())
        End If
        Return _presetTransition
      End Get
    End Property

    Public ReadOnly Property WipeTransition As WipeTransition
      Get
        If Source.Elements(Of SP.WipeTransition)().Count() = 0 Then
          Return Nothing
        End If

        If _wipeTransition Is Nothing Then
          _wipeTransition = New WipeTransition(Document, Source.Elements(Of SP.WipeTransition)().FirstOrDefault())
        End If
        Return _wipeTransition
      End Get
    End Property
  End Class

  Public Class Video
    Inherits Wrapper(Of SP.Video)

    Private _commonMediaNode As CommonMediaNode

    Public Sub New(ByVal document As PresentationDocument, ByVal source As SP.Video)
      MyBase.New(document, source)
    End Sub

    Public ReadOnly Property CommonMediaNode As CommonMediaNode
      Get
        ' Nothing while the media node is absent. Otherwise one wrapper is created lazily and
        ' reused.
        If Source.CommonMediaNode Is Nothing Then
          Return Nothing
        End If

        If _commonMediaNode Is Nothing Then
          _commonMediaNode = New CommonMediaNode(Document, Source.CommonMediaNode)
        End If
        Return _commonMediaNode
      End Get
    End Property

  End Class

End Namespace
