' Wrappers for the chart elements of a slide, arranged so that a ChartSpace leads to its package
' chart part, a Chart to its PlotArea and Legend, and the bar and 3-D area charts to their series,
' which in turn wrap series text, category axis data and values. Most children here are built
' eagerly in the constructors, so each wrapper is a snapshot of the element tree as it stood at
' construction time. The Slide given to each constructor is handed down to every series and data
' wrapper created beneath it. Absent children leave their field Nothing, and a chart with no
' series gets an empty list rather than Nothing.
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Namespace PowerPoint2016Wrapper.Charts
    Public Class Area3DChart
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.Area3DChart)

        ReadOnly _slide As Slide
        Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.Charts.Area3DChart)
            MyBase.New(document, source)
            _slide = slide

            ' Series are wrapped in document order. ConvertAll materialises a List, so the
            ' property returns the same wrapper instances every time and does not reflect later
            ' changes to the XML. A chart with no series yields an empty list.
            _areaChartSeries = source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.AreaChartSeries)().ToList().ConvertAll(Of AreaChartSeries)(Function(s) New AreaChartSeries(document, slide, s))
        End Sub

        Private ReadOnly _areaChartSeries As IEnumerable(Of AreaChartSeries)

        Public ReadOnly Property AreaChartSeries As IEnumerable(Of AreaChartSeries)
            Get
                Return _areaChartSeries
            End Get
        End Property
    End Class

    Public Class BarChart
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.BarChart)

        ReadOnly _slide As Slide
        Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.Charts.BarChart)
            MyBase.New(document, source)
            _slide = slide

            ' Same eager conversion as in Area3DChart, with the order following the bar series
            ' children in the document.
            _barChartSeries = source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.BarChartSeries)().ToList().ConvertAll(Of BarChartSeries)(Function(s) New BarChartSeries(document, slide, s))
            ' Grouping stays Nothing when the barGrouping element is absent, so callers must check
            ' it before reading its Value.
            If source.BarGrouping IsNot Nothing Then
                _grouping = New BarGrouping(document, source.BarGrouping)
            End If
        End Sub

        Private ReadOnly _barChartSeries As IEnumerable(Of BarChartSeries)

        Public ReadOnly Property BarChartSeries As IEnumerable(Of BarChartSeries)
            Get
                Return _barChartSeries
            End Get
        End Property

        Private ReadOnly _grouping As BarGrouping
        Public ReadOnly Property Grouping As BarGrouping
            Get
                Return _grouping
            End Get
        End Property
    End Class

    Public Class AreaChartSeries
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.AreaChartSeries)

        ReadOnly _slide As Slide

        Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.Charts.AreaChartSeries)
            MyBase.New(document, source)
            _slide = slide
            ' Only the first SeriesText child is wrapped. FirstOrDefault runs twice, once for the
            ' test and once for the build, and both calls see the same element because nothing
            ' changes the tree in between.
            If source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.SeriesText)().FirstOrDefault() IsNot Nothing Then
                _seriesText = New SeriesText(document, slide, source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.SeriesText)().FirstOrDefault())
            End If

            ' "Is Nothing = False" is the same test as IsNot Nothing. Each of the three children
            ' is optional, and each is left Nothing on its own when it is missing.
            If source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxisData)().FirstOrDefault() Is Nothing = False Then
                _categoryAxisData = New CategoryAxisData(document, slide, source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxisData)().FirstOrDefault())
            End If

            If source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.Values)().FirstOrDefault() Is Nothing = False Then
                _values = New Values(document, slide, source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.Values)().FirstOrDefault())
            End If
        End Sub

        Private ReadOnly _seriesText As SeriesText

        Public ReadOnly Property SeriesText As SeriesText
            Get
                Return _seriesText
            End Get
        End Property

        Private ReadOnly _categoryAxisData As CategoryAxisData

        Public ReadOnly Property CategoryAxisData As CategoryAxisData
            Get
                Return _categoryAxisData
            End Get
        End Property

        Private ReadOnly _values As Values

        Public ReadOnly Property Values As Values
            Get
                Return _values
            End Get
        End Property
    End Class

    Public Class BarChartSeries
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.BarChartSeries)

        ReadOnly _slide As Slide

        ''' <summary>
        ''' Works the same way as the AreaChartSeries constructor: the first SeriesText,
        ''' CategoryAxisData and Values children are each wrapped if present, and the slide is
        ''' passed down to each.
        ''' </summary>
        Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.Charts.BarChartSeries)
            MyBase.New(document, source)
            _slide = slide
            If source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.SeriesText)().FirstOrDefault() IsNot Nothing Then
                _seriesText = New SeriesText(document, slide, source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.SeriesText)().FirstOrDefault())
            End If

            If source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxisData)().FirstOrDefault() Is Nothing = False Then
                _categoryAxisData = New CategoryAxisData(document, slide, source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxisData)().FirstOrDefault())
            End If

            If source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.Values)().FirstOrDefault() Is Nothing = False Then
                _values = New Values(document, slide, source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.Values)().FirstOrDefault())
            End If
        End Sub

        Private ReadOnly _seriesText As SeriesText

        Public ReadOnly Property SeriesText As SeriesText
            Get
                Return _seriesText
            End Get
        End Property

        Private ReadOnly _categoryAxisData As CategoryAxisData

        Public ReadOnly Property CategoryAxisData As CategoryAxisData
            Get
                Return _categoryAxisData
            End Get
        End Property

        Private ReadOnly _values As Values

        Public ReadOnly Property Values As Values
            Get
                Return _values
            End Get
        End Property
    End Class

    Public Class CategoryAxisData
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.CategoryAxisData)

        ReadOnly _slide As Slide

        Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.Charts.CategoryAxisData)
            MyBase.New(document, source)
            _slide = slide

            ' Only a string reference is wrapped. Category data held as numbers or literals leaves
            ' StringReference Nothing.
            If source.StringReference IsNot Nothing Then
                _stringReference = New StringReference(document, slide, source.StringReference)
            End If
        End Sub

        Private ReadOnly _stringReference As StringReference

        Public ReadOnly Property StringReference As StringReference
            Get
                Return _stringReference
            End Get
        End Property
    End Class

    Public Class Chart
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.Chart)

        ReadOnly _slide As Slide
        ReadOnly _chartDrawing As DocumentFormat.OpenXml.Packaging.ChartDrawingPart

        Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.Charts.Chart)
            MyBase.New(document, source)
            _slide = slide

            ' PlotArea is built eagerly, while Legend below is built lazily. Both are Nothing when
            ' the chart lacks that child.
            If source.PlotArea IsNot Nothing Then
                _plotArea = New PlotArea(document, slide, source.PlotArea)
            End If
        End Sub

        ''' <summary>
        ''' Title is handed back as the raw SDK element with no wrapper, and it is Nothing when the
        ''' chart has no title.
        ''' </summary>
        Public ReadOnly Property Title As DocumentFormat.OpenXml.Drawing.Charts.Title
            Get
                Return Source.Title
            End Get
        End Property

        Private ReadOnly _plotArea As PlotArea

        Public ReadOnly Property PlotArea As PlotArea
            Get
                Return _plotArea
            End Get
        End Property

        Private _legend As Legend

        ''' <summary>
        ''' The legend in the source is checked again on every call. If it is removed, this returns
        ''' Nothing. If it is replaced, the wrapper cached from the first access is still returned.
        ''' </summary>
        Public ReadOnly Property Legend As Legend
            Get
                If Source.Legend Is Nothing Then
                    Return Nothing
                Else
                    If _legend Is Nothing Then
                        _legend = New Legend(Document, Source.Legend)
                    End If
                    Return _legend
                End If
            End Get
        End Property
    End Class

    Public Class ChartSpace
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.ChartSpace)

        Private ReadOnly _slide As Slide

        Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.Charts.ChartSpace)
            MyBase.New(document, source)
            _slide = slide

            ' A ChartPart wrapper is created only when this chart space has a chart child, and the
            ' field is Nothing otherwise. The wrapper is built from source.ChartPart, the package
            ' part that owns this root element, not from the chart child itself.
            If source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.Chart)().FirstOrDefault() Is Nothing = False Then
                _chartPart = New Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Packaging.ChartPart(document, slide, source.ChartPart)
            End If
        End Sub

        Private ReadOnly _chartPart As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Packaging.ChartPart

        Public ReadOnly Property ChartPart As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Packaging.ChartPart
            Get
                Return _chartPart
            End Get
        End Property
    End Class

End Namespace
