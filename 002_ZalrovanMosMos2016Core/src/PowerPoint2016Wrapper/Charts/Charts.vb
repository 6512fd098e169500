' Wraps chart elements from the Open XML Drawing.Charts namespace inside a PresentationDocument as
' read-only objects. Each class passes the document and its source element to Wrapper(Of T) and
' reads attributes from Source. A missing attribute usually becomes a default value such as 0 or
' False. Lists of series and points, and the optional single children of series, references and
' caches, are built once in the constructors. PlotArea's chart kinds and DataLabels are instead
' looked up in the XML each time they are read, and the wrapper is cached on the first successful
' read. Number data flows NumberReference → NumberingCache → NumericPoint → NumericValue, and text
' data flows SeriesText → StringReference → StringCache → StringPoint → NumericValue.
Imports DocumentFormat.OpenXml.Packaging
Imports c = DocumentFormat.OpenXml.Drawing.Charts
Imports Presentation = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Namespace PowerPoint2016Wrapper.Charts
  Public Class RotateX
    Inherits Wrapper(Of c.RotateX)

    Public ReadOnly Property Val As SByte
      Get
        ' A missing val attribute reads as 0, so an element without val cannot be told apart from
        ' one that explicitly says 0.
        Return If(Source.Val Is Nothing, 0, Source.Val.Value)
      End Get
    End Property
    Public Sub New(document As PresentationDocument, source As c.RotateX)
      MyBase.New(document, source)
    End Sub
  End Class

  Public Class RotateY
    Inherits Wrapper(Of c.RotateY)

    Public ReadOnly Property Val As UInt16
      Get
        ' A missing val reads as 0, the same as an explicit zero rotation.
        Return If(Source.Val Is Nothing, 0, Source.Val.Value)
      End Get
    End Property
    Public Sub New(document As PresentationDocument, source As c.RotateY)
      MyBase.New(document, source)
    End Sub
  End Class

  Public Class RightAngleAxes
    Inherits Wrapper(Of c.RightAngleAxes)

    Public ReadOnly Property Val As Boolean
      Get
        ' A missing val reads as False rather than raising an error.
        Return If(Source.Val Is Nothing, False, Source.Val.Value)
      End Get
    End Property
    Public Sub New(document As PresentationDocument, source As c.RightAngleAxes)
      MyBase.New(document, source)
    End Sub
  End Class

  Public Class PointCount
    Inherits Wrapper(Of c.PointCount)

    Private ReadOnly _slide As Presentation.Slide
    Public ReadOnly Property Value As UInt32
      Get
        ' Both an absent attribute object and one holding no parsed value give 0. For example, a
        ' ptCount element with no val reports 0 points.
        Return If(Source.Val Is Nothing OrElse Source.Val.HasValue = False, 0, Source.Val.Value)
      End Get
    End Property
    Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As c.PointCount)
      MyBase.New(document, source)
      _slide = slide
    End Sub
  End Class

  Public Class NumericValue
    Inherits Wrapper(Of c.NumericValue)

    Private ReadOnly _slide As Presentation.Slide
    Public ReadOnly Property Text As String
      Get
        ' The number comes back as the element's raw text, not parsed, so "12.5" stays the string
        ' "12.5" and callers must convert it themselves.
        Return Source.Text
      End Get
    End Property
    Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As c.NumericValue)
      MyBase.New(document, source)
      _slide = slide
    End Sub
  End Class

  ''' <summary>
  ''' Wraps a 3-D bar chart and exposes its series as a list built when the wrapper is constructed.
  ''' </summary>
  Public Class Bar3DChart
    Inherits Wrapper(Of c.Bar3DChart)

    Private ReadOnly _slide As Presentation.Slide
    Private ReadOnly _barChartSeries As IEnumerable(Of BarChartSeries)
    Public ReadOnly Property BarChartSeries As IEnumerable(Of BarChartSeries)
      Get
        Return _barChartSeries
      End Get
    End Property
    Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As c.Bar3DChart)
      MyBase.New(document, source)
      _slide = slide
      ' ToList takes a snapshot in document order, so series added to the XML after construction
      ' are not seen by this wrapper.
      _barChartSeries = source.Elements(Of c.BarChartSeries).ToList.ConvertAll(Of BarChartSeries)(Function(s) New BarChartSeries(document, slide, s))
    End Sub
  End Class

  'Pie3DChart
  Public Class Pie3DChart
    Inherits Wrapper(Of c.Pie3DChart)

    Private ReadOnly _slide As Presentation.Slide
    Private ReadOnly _pieChartSeries As IEnumerable(Of PieChartSeries)
    ''' <summary>
    ''' Not ReadOnly because the DataLabels getter fills it on the first read that finds a dLbls
    ''' child.
    ''' </summary>
    Private _dataLabels As DataLabels
    Public ReadOnly Property PieChartSeries As IEnumerable(Of PieChartSeries)
      Get
        Return _pieChartSeries
      End Get
    End Property
    Public ReadOnly Property DataLabels As DataLabels
      Get
        ' Presence is checked on every read before the cache, so if the child element is later
        ' removed, the property returns Nothing even though a wrapper was cached earlier.
        If Source.GetFirstChild(Of c.DataLabels) Is Nothing Then
          Return Nothing
        End If
        If _dataLabels Is Nothing Then
          ' Only the first DataLabels child is wrapped. Unlike the series wrappers, it is built
          ' without the slide.
          _dataLabels = New DataLabels(Document, Source.GetFirstChild(Of c.DataLabels)())
        End If
        Return _dataLabels
      End Get
    End Property
    Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As c.Pie3DChart)
      MyBase.New(document, source)
      _slide = slide
      ' The pie series list is fixed at construction, in document order, like the bar series
      ' above.
      _pieChartSeries = source.Elements(Of c.PieChartSeries).ToList.ConvertAll(Of PieChartSeries)(Function(s) New PieChartSeries(document, slide, s))
    End Sub
  End Class

  'PieChart
  Public Class PieChart
    Inherits Wrapper(Of c.PieChart)

    Private ReadOnly _slide As Presentation.Slide
    Private ReadOnly _pieChartSeries As IEnumerable(Of PieChartSeries)
    Public ReadOnly Property PieChartSeries As IEnumerable(Of PieChartSeries)
      Get
        Return _pieChartSeries
      End Get
    End Property
    Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As c.PieChart)
      MyBase.New(document, source)
      _slide = slide
      ' Same snapshot rule as Pie3DChart: series added to the XML later are not reflected.
      _pieChartSeries = source.Elements(Of c.PieChartSeries).ToList.ConvertAll(Of PieChartSeries)(Function(s) New PieChartSeries(document, slide, s))
    End Sub
  End Class

  ''' <summary>
  ''' Every child of a line series is optional. The constructor fills each field only when the
  ''' matching element exists, so the corresponding property is Nothing otherwise.
  ''' </summary>
  Public Class LineChartSeries
    Inherits Wrapper(Of c.LineChartSeries)

    Private ReadOnly _slide As Presentation.Slide
    Private ReadOnly _seriesText As SeriesText
    Private ReadOnly _categoryAxisData As CategoryAxisData
    Private ReadOnly _values As Values
    Private ReadOnly _marker As Marker
    Public ReadOnly Property SeriesText As SeriesText
      Get
        Return _seriesText
      End Get
    End Property
    Public ReadOnly Property CategoryAxisData As CategoryAxisData
      Get
        Return _categoryAxisData
      End Get
    End Property
    Public ReadOnly Property Values As Values
      Get
        Return _values
      End Get
    End Property
    Public ReadOnly Property Marker As Marker
      Get
        Return _marker
      End Get
    End Property
    Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As c.LineChartSeries)
      MyBase.New(document, source)
      _slide = slide
      ' FirstOrDefault means only the first SeriesText child is used if the XML holds more than
      ' one.
      If source.Elements(Of c.SeriesText).FirstOrDefault IsNot Nothing Then
        _seriesText = New SeriesText(document, slide, source.Elements(Of c.SeriesText).FirstOrDefault)
      End If
      If source.Elements(Of c.CategoryAxisData).FirstOrDefault IsNot Nothing Then
        _categoryAxisData = New CategoryAxisData(document, slide, source.Elements(Of c.CategoryAxisData).FirstOrDefault)
      End If
      If source.Elements(Of c.Values).FirstOrDefault IsNot Nothing Then
        _values = New Values(document, slide, source.Elements(Of c.Values).FirstOrDefault)
      End If
      If source.Elements(Of c.Marker).FirstOrDefault IsNot Nothing Then
        ' Marker is the only child here built without the slide, matching its two-argument
        ' constructor.
        _marker = New Marker(document, source.Elements(Of c.Marker).FirstOrDefault)
      End If
    End Sub
  End Class

  'PieChartSeries
  Public Class PieChartSeries
    Inherits Wrapper(Of c.PieChartSeries)

    Private ReadOnly _slide As Presentation.Slide
    Private ReadOnly _seriesText As SeriesText
    Private ReadOnly _categoryAxisData As CategoryAxisData
    Private ReadOnly _values As Values
    ''' <summary>
    ''' Filled on first read by the DataLabels getter, so it cannot be ReadOnly.
    ''' </summary>
    Private _dataLabels As DataLabels
    Public ReadOnly Property SeriesText As SeriesText
      Get
        Return _seriesText
      End Get
    End Property
    Public ReadOnly Property CategoryAxisData As CategoryAxisData
      Get
        Return _categoryAxisData
      End Get
    End Property
    Public ReadOnly Property Values As Values
      Get
        Return _values
      End Get
    End Property
    Public ReadOnly Property DataLabels As DataLabels
      Get
        ' This uses the same check-then-cache pattern as Pie3DChart.DataLabels: a missing child
        ' always gives Nothing, whatever is cached.
        If Source.GetFirstChild(Of c.DataLabels) Is Nothing Then
          Return Nothing
        End If
        If _dataLabels Is Nothing Then
          _dataLabels = New DataLabels(Document, Source.GetFirstChild(Of c.DataLabels)())
        End If
        Return _dataLabels
      End Get
    End Property

    Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As c.PieChartSeries)
      MyBase.New(document, source)
      _slide = slide
      ' A pie series carries no marker, so only text, categories and values are wrapped, each at
      ' most once and only if present.
      If source.Elements(Of c.SeriesText).FirstOrDefault IsNot Nothing Then
        _seriesText = New SeriesText(document, slide, source.Elements(Of c.SeriesText).FirstOrDefault)
      End If
      If source.Elements(Of c.CategoryAxisData).FirstOrDefault IsNot Nothing Then
        _categoryAxisData = New CategoryAxisData(document, slide, source.Elements(Of c.CategoryAxisData).FirstOrDefault)
      End If
      If source.Elements(Of c.Values).FirstOrDefault IsNot Nothing Then
        _values = New Values(document, slide, source.Elements(Of c.Values).FirstOrDefault)
      End If
    End Sub
  End Class

  'PlotArea
  Public Class PlotArea
    Inherits Wrapper(Of c.PlotArea)

    ''' <summary>
    ''' Nothing is built in the constructor. Each chart-kind property searches the plot area's
    ''' children when read, and keeps its wrapper in one of the fields below.
    ''' </summary>
    Private ReadOnly _slide As Presentation.Slide
    Private _lineChart As LineChart
    Private _barChart As BarChart
    Private _pieChart As PieChart
    Private _pie3DChart As Pie3DChart
    Private _bar3DChart As Bar3DChart
    Private _area3DChart As Area3DChart
    Public ReadOnly Property LineChart As LineChart
      Get
        ' Only the first LineChart child is considered. A plot area holding two line charts
        ' exposes just the first one.
        Dim chart As c.LineChart = Source.Elements(Of c.LineChart).FirstOrDefault
        If chart Is Nothing Then
          Return Nothing
        End If
        ' The first read with the element present creates the wrapper, and later reads return that
        ' same instance while the element stays present.
        If _lineChart Is Nothing Then
          _lineChart = New LineChart(Document, _slide, chart)
        End If
        Return _lineChart
      End Get
    End Property
    Public ReadOnly Property BarChart As BarChart
      Get
        ' This follows the same lookup-then-cache pattern as LineChart. A plot area with no bar
        ' chart returns Nothing on every read.
        Dim chart As c.BarChart = Source.Elements(Of c.BarChart).FirstOrDefault
        If chart Is Nothing Then
          Return Nothing
        End If
        If _barChart Is Nothing Then
          _barChart = New BarChart(Document, _slide, chart)
        End If
        Return _barChart
      End Get
    End Property
    Public ReadOnly Property PieChart As PieChart
      Get
        ' Pie and 3-D pie are separate element types, so a 3-D pie chart is not returned here; use
        ' Pie3DChart for it.
        Dim chart As c.PieChart = Source.Elements(Of c.PieChart).FirstOrDefault
        If chart Is Nothing Then
          Return Nothing
        End If
        If _pieChart Is Nothing Then
          _pieChart = New PieChart(Document, _slide, chart)
        End If
        Return _pieChart
      End Get
    End Property
    Public ReadOnly Property Pie3DChart As Pie3DChart
      Get
        Dim chart As c.Pie3DChart = Source.Elements(Of c.Pie3DChart).FirstOrDefault
        If chart Is Nothing Then
          Return Nothing
        End If
        If _pie3DChart Is Nothing Then
          _pie3DChart = New Pie3DChart(Document, _slide, chart)
        End If
        Return _pie3DChart
      End Get
    End Property
    Public ReadOnly Property Bar3DChart As Bar3DChart
      Get
        Dim chart As c.Bar3DChart = Source.Elements(Of c.Bar3DChart).FirstOrDefault
        If chart Is Nothing Then
          Return Nothing
        End If
        If _bar3DChart Is Nothing Then
          _bar3DChart = New Bar3DChart(Document, _slide, chart)
        End If
        Return _bar3DChart
      End Get
    End Property
    Public ReadOnly Property Area3DChart As Area3DChart
      Get
        ' Each chart kind is cached in its own field, so a plot area holding several kinds can
        ' return a wrapper for each.
        Dim chart As c.Area3DChart = Source.Elements(Of c.Area3DChart).FirstOrDefault
        If chart Is Nothing Then
          Return Nothing
        End If
        If _area3DChart Is Nothing Then
          _area3DChart = New Area3DChart(Document, _slide, chart)
        End If
        Return _area3DChart
      End Get
    End Property
    ''' <summary>
    ''' Only the slide is stored here, which keeps construction cheap and defers all child parsing
    ''' to the getters.
    ''' </summary>
    Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As c.PlotArea)
      MyBase.New(document, source)
      _slide = slide
    End Sub
  End Class

  Public Class NumberReference
    Inherits Wrapper(Of c.NumberReference)

    Private ReadOnly _slide As Presentation.Slide
    Private ReadOnly _formula As Formula
    Private ReadOnly _numberingCache As NumberingCache
    Public ReadOnly Property Formula As Formula
      Get
        Return _formula
      End Get
    End Property
    Public ReadOnly Property NumberingCache As NumberingCache
      Get
        Return _numberingCache
      End Get
    End Property
    Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As c.NumberReference)
      MyBase.New(document, source)
      _slide = slide
      ' Formula and NumberingCache are independent and optional. A reference holding only a
      ' formula has a NumberingCache of Nothing.
      If source.Formula IsNot Nothing Then
        _formula = New Formula(document, slide, source.Formula)
      End If
      If source.NumberingCache IsNot Nothing Then
        _numberingCache = New NumberingCache(document, slide, source.NumberingCache)
      End If
    End Sub
  End Class

  Public Class NumberingCache
    Inherits Wrapper(Of c.NumberingCache)

    Private ReadOnly _slide As Presentation.Slide
    Private ReadOnly _pointCount As PointCount
    Private ReadOnly _points As IEnumerable(Of NumericPoint)
    Private ReadOnly _formatCode As FormatCode
    Public ReadOnly Property PointCount As PointCount
      Get
        Return _pointCount
      End Get
    End Property
    Public ReadOnly Property Points As IEnumerable(Of NumericPoint)
      Get
        Return _points
      End Get
    End Property
    Public ReadOnly Property FormatCode As FormatCode
      Get
        Return _formatCode
      End Get
    End Property
    Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As c.NumberingCache)
      MyBase.New(document, source)
      _slide = slide
      ' PointCount is wrapped only when the ptCount element exists, so callers must check for
      ' Nothing before reading Value.
      If source.PointCount IsNot Nothing Then
        _pointCount = New PointCount(document, slide, source.PointCount)
      End If
      If source.FormatCode IsNot Nothing Then
        _formatCode = New FormatCode(document, slide, source.FormatCode)
      End If
      ' The points are read separately from PointCount, so the two can disagree. A cache with
      ' ptCount val 5 but three pt children reports PointCount.Value 5 and three Points.
      _points = source.Elements(Of c.NumericPoint).ToList.ConvertAll(Of NumericPoint)(Function(s) New NumericPoint(document, slide, s))
    End Sub
  End Class

  Public Class NumericPoint
    Inherits Wrapper(Of c.NumericPoint)

    Private ReadOnly _slide As Presentation.Slide
    Private ReadOnly _numericValue As NumericValue
    Public ReadOnly Property Index As UInt32
      Get
        ' Nothing converted to UInt32 is 0, so a point with no idx reads as index 0, the same as
        ' the first point.
        Return If(Source.Index Is Nothing OrElse Source.Index.HasValue = False, Nothing, Source.Index.Value)
      End Get
    End Property
    Public ReadOnly Property NumericValue As NumericValue
      Get
        Return _numericValue
      End Get
    End Property
    Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As c.NumericPoint)
      MyBase.New(document, source)
      _slide = slide
      ' A point without a value child leaves NumericValue as Nothing rather than an empty wrapper.
      If source.NumericValue IsNot Nothing Then
        _numericValue = New NumericValue(document, slide, source.NumericValue)
      End If
    End Sub
  End Class

  Public Class Marker
    Inherits Wrapper(Of c.Marker)

    Private ReadOnly _symbol As Symbol
    Public ReadOnly Property Symbol As Symbol
      Get
        Return _symbol
      End Get
    End Property
    Public Sub New(document As PresentationDocument, source As c.Marker)
      MyBase.New(document, source)
      If source.Symbol IsNot Nothing Then
        ' Written as Charts.Symbol because inside this class the bare name Symbol refers to the
        ' property above rather than the class.
        _symbol = New Charts.Symbol(document, source.Symbol)
      End If
    End Sub
  End Class

  Public Class Symbol
    Inherits Wrapper(Of c.Symbol)

    Private ReadOnly _symbol As Charts.Symbol
    Public ReadOnly Property Val As c.MarkerStyleValues
      Get
        ' Nothing in an enum-typed expression is the enum's zero value, so a missing val reads as
        ' whichever member has value 0.
        Return If(Source.Val Is Nothing, Nothing, Source.Val.Value)
      End Get
    End Property

    Public Sub New(document As PresentationDocument, source As c.Symbol)
      MyBase.New(document, source)
    End Sub
  End Class

  Public Class Thickness
    Inherits Wrapper(Of c.Thickness)

    Public ReadOnly Property Val As Byte
      Get
        ' CByte converts the attribute's byte value, and a missing val gives 0.
        Return If(Source.Val Is Nothing, CByte(0), CByte(Source.Val))
      End Get
    End Property
    Public Sub New(document As PresentationDocument, source As c.Thickness)
      MyBase.New(document, source)
    End Sub
  End Class

  Public Class ShowValue
    Inherits Wrapper(Of c.ShowValue)

    Public ReadOnly Property Value As Boolean
      Get
        ' Reads Val with no presence check, so this should only be called on elements that carry a
        ' val attribute.
        Return Source.Val.Value
      End Get
    End Property

    Public Sub New(document As PresentationDocument, source As c.ShowValue)
      MyBase.New(document, source)
    End Sub
  End Class

  Public Class ShowLeaderLines
    Inherits Wrapper(Of c.ShowLeaderLines)

    Public ReadOnly Property Value As Boolean
      Get
        ' Like ShowValue.Value, this assumes the val attribute is present.
        Return Source.Val.Value
      End Get
    End Property

    Public Sub New(document As PresentationDocument, source As c.ShowLeaderLines)
      MyBase.New(document, source)
    End Sub
  End Class

  Public Class SeriesText
    Inherits Wrapper(Of c.SeriesText)

    Private ReadOnly _slide As Presentation.Slide
    Private ReadOnly _stringReference As StringReference
    Public ReadOnly Property StringReference As StringReference
      Get
        Return _stringReference
      End Get
    End Property
    Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As c.SeriesText)
      MyBase.New(document, source)
      _slide = slide
      ' A series title given without a string reference leaves StringReference as Nothing.
      If source.StringReference IsNot Nothing Then
        _stringReference = New StringReference(document, slide, source.StringReference)
      End If
    End Sub
  End Class

  Public Class StringReference
    Inherits Wrapper(Of c.StringReference)

    Private ReadOnly _slide As Presentation.Slide
    Private ReadOnly _formula As Formula
    Private ReadOnly _stringCache As StringCache
    Public ReadOnly Property Formula As Formula
      Get
        Return _formula
      End Get
    End Property
    Public ReadOnly Property StringCache As StringCache
      Get
        Return _stringCache
      End Get
    End Property
    Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As c.StringReference)
      MyBase.New(document, source)
      _slide = slide
      ' This has the same optional-children rule as NumberReference. A formula without a cached
      ' copy yields a StringCache of Nothing, and the reverse also holds.
      If source.Formula IsNot Nothing Then
        _formula = New Formula(document, slide, source.Formula)
      End If
      If source.StringCache IsNot Nothing Then
        _stringCache = New StringCache(document, slide, source.StringCache)
      End If
    End Sub
  End Class

  Public Class StringCache
    Inherits Wrapper(Of c.StringCache)

    Private ReadOnly _slide As Presentation.Slide
    Private ReadOnly _pointCount As PointCount
    Private ReadOnly _points As IEnumerable(Of StringPoint)
    Public ReadOnly Property PointCount As PointCount
      Get
        Return _pointCount
      End Get
    End Property
    Public ReadOnly Property Points As IEnumerable(Of StringPoint)
      Get
        Return _points
      End Get
    End Property
    Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As c.StringCache)
      MyBase.New(document, source)
      _slide = slide
      If source.PointCount IsNot Nothing Then
        _pointCount = New PointCount(document, slide, source.PointCount)
      End If
      ' The same count rule applies as in NumberingCache: Points holds the pt children actually
      ' present, which may differ from PointCount.Value.
      _points = source.Elements(Of c.StringPoint)().ToList.ConvertAll(Of StringPoint)(Function(s) New StringPoint(document, slide, s))
    End Sub
  End Class

  Public Class StringPoint
    Inherits Wrapper(Of c.StringPoint)

    Private ReadOnly _slide As Presentation.Slide
    Private ReadOnly _numericValue As NumericValue
    Public ReadOnly Property Index As UInt32
      Get
        ' A missing idx reads as 0 here as well, so it cannot be told apart from an explicit first
        ' index.
        Return If(Source.Index Is Nothing OrElse Source.Index.HasValue = False, Nothing, Source.Index.Value)
      End Get
    End Property
    Public ReadOnly Property NumericValue As NumericValue
      Get
        Return _numericValue
      End Get
    End Property
    Public Sub New(document As PresentationDocument, slide As Presentation.Slide, source As c.StringPoint)
      MyBase.New(document, source)
      _slide = slide
      ' The text of a string point is reached through the NumericValue wrapper, whose Text returns
      ' the label string unchanged.
      If source.NumericValue IsNot Nothing Then
        _numericValue = New NumericValue(document, slide, source.NumericValue)
      End If
    End Sub
  End Class
End Namespace
