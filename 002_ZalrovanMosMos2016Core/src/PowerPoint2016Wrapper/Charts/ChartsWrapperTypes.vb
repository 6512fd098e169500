' Wrappers for the smaller chart elements: style and colour-style ids, data labels and their
' flags, floor thickness, number-format and formula text, grouping values, legend position, and
' line charts. Scalar properties read an attribute or the text of the wrapped element, and some of
' them fall back to a default when the attribute is missing. Child wrappers such as DataLabels,
' Thickness and LegendPosition are created lazily on first access and cached, whereas LineChart
' builds its series list and Grouping eagerly in its constructor. A caller goes from LineChart to
' DataLabels, and from there to ShowValue, DataLabelPosition and ShowLeaderLines.
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Namespace PowerPoint2016Wrapper.Charts

    Public Class ChartStyle
        Inherits Wrapper(Of DocumentFormat.OpenXml.Office2013.Drawing.ChartStyle.ChartStyle)

        Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Office2013.Drawing.ChartStyle.ChartStyle)
            MyBase.New(document, source)
        End Sub

        ''' <summary>
        ''' Returns 0 when the id attribute is absent or carries no value, so 0 also stands for "no
        ''' style id".
        ''' </summary>
        Public ReadOnly Property Id As UInt32
            Get
                Return If(Source.Id IsNot Nothing AndAlso Source.Id.HasValue, Source.Id.Value, 0UI)
            End Get
        End Property

    End Class

    Public Class ColorStyle
        Inherits Wrapper(Of DocumentFormat.OpenXml.Office2013.Drawing.ChartStyle.ColorStyle)

        Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Office2013.Drawing.ChartStyle.ColorStyle)
            MyBase.New(document, source)
        End Sub

        ''' <summary>
        ''' Same rule as ChartStyle.Id: a missing or empty id reads as 0.
        ''' </summary>
        Public ReadOnly Property Id As UInt32
            Get
                Return If(Source.Id IsNot Nothing AndAlso Source.Id.HasValue, Source.Id.Value, 0UI)
            End Get
        End Property

    End Class

    Public Class DataLabelPosition
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.DataLabelPosition)

        Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Charts.DataLabelPosition)
            MyBase.New(document, source)
        End Sub

        ''' <summary>
        ''' There is no fallback here, unlike LegendPosition.Value, so reading Val.Value requires
        ''' the val attribute to be present.
        ''' </summary>
        Public ReadOnly Property Value As DataLabelPositionValues
            Get
                Return Source.Val.Value
            End Get
        End Property

    End Class

    Public Class DataLabels
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.DataLabels)

        Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Charts.DataLabels)
            MyBase.New(document, source)
        End Sub

        Private _showValue As ShowValue

        ''' <summary>
        ''' Looked up with GetFirstChild, so only the first showVal child counts. The source is
        ''' checked before the cache on each call, and an absent child gives Nothing.
        ''' </summary>
        Public ReadOnly Property ShowValue As ShowValue
            Get
                If Source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.ShowValue)() Is Nothing Then
                    Return Nothing
                Else
                    If _showValue Is Nothing Then
                        _showValue = New ShowValue(Document, Source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.ShowValue)())
                    End If
                    Return _showValue
                End If
            End Get
        End Property
        Private _dataLabelPosition As DataLabelPosition

        ''' <summary>
        ''' The order here differs from the other getters because the cache is checked first. Once a
        ''' position wrapper exists, it is returned even if the element is later removed. While
        ''' nothing is cached and the child is absent, the field stays Nothing and Nothing is
        ''' returned.
        ''' </summary>
        Public ReadOnly Property DataLabelPosition As DataLabelPosition
            Get
                If _dataLabelPosition IsNot Nothing Then
                    Return _dataLabelPosition
                Else
                    If Source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.DataLabelPosition)() IsNot Nothing Then
                        _dataLabelPosition = New DataLabelPosition(Document, Source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.DataLabelPosition)())
                    End If
                    Return _dataLabelPosition
                End If
            End Get
        End Property
        Private _showLeaderLines As ShowLeaderLines

        Public ReadOnly Property ShowLeaderLines As ShowLeaderLines
            Get
                If Source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.ShowLeaderLines)() Is Nothing Then
                    Return Nothing
                Else
                    If _showLeaderLines Is Nothing Then
                        _showLeaderLines = New ShowLeaderLines(Document, Source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.ShowLeaderLines)())
                    End If
                    Return _showLeaderLines
                End If
            End Get
        End Property
    End Class

    Public Class Floor
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.Floor)

        Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Charts.Floor)
            MyBase.New(document, source)
        End Sub

        Private _thickness As Thickness

        ''' <summary>
        ''' Returns Nothing when the floor has no thickness child. Otherwise it returns one
        ''' Thickness wrapper, cached after the first access.
        ''' </summary>
        Public ReadOnly Property Thickness As Thickness
            Get
                If Source.Thickness Is Nothing Then
                    Return Nothing
                Else
                    If _thickness Is Nothing Then
                        _thickness = New Thickness(Document, Source.Thickness)
                    End If
                    Return _thickness
                End If
            End Get
        End Property
    End Class

    Public Class FormatCode
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.FormatCode)

        Private ReadOnly _slide As Slide

        Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.Charts.FormatCode)
            MyBase.New(document, source)
            _slide = slide
        End Sub

        ''' <summary>
        ''' Returns the element's inner text exactly as stored, for example a number format such as
        ''' "0.00", without any parsing.
        ''' </summary>
        Public ReadOnly Property Text As String
            Get
                Return Source.Text
            End Get
        End Property
    End Class

    Public Class Formula
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.Formula)

        Private ReadOnly _slide As Slide

        Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.Charts.Formula)
            MyBase.New(document, source)
            _slide = slide
        End Sub

        ''' <summary>
        ''' The formula text, such as a cell range reference, is returned word for word and is not
        ''' resolved against any data.
        ''' </summary>
        Public ReadOnly Property Text As String
            Get
                Return Source.Text
            End Get
        End Property
    End Class

    Public Class BarGrouping
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.BarGrouping)

        Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Charts.BarGrouping)
            MyBase.New(document, source)
        End Sub

        ''' <summary>
        ''' Val is an SDK EnumValue that is converted implicitly to the enum on return, and no
        ''' default is supplied here.
        ''' </summary>
        Public ReadOnly Property Value As BarGroupingValues
            Get
                Return Source.Val
            End Get
        End Property
    End Class

    Public Class Grouping
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.Grouping)

        Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Charts.Grouping)
            MyBase.New(document, source)
        End Sub

        ''' <summary>
        ''' Same conversion as BarGrouping.Value, here for the grouping element that LineChart
        ''' wraps.
        ''' </summary>
        Public ReadOnly Property Value As GroupingValues
            Get
                Return Source.Val
            End Get
        End Property
    End Class

    Public Class Legend
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.Legend)

        Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Charts.Legend)
            MyBase.New(document, source)
        End Sub

        Private _legendPosition As LegendPosition

        ''' <summary>
        ''' Returns Nothing when the legend has no legendPos child. When legendPos is present but
        ''' has no val attribute, the wrapper's own Value supplies Right.
        ''' </summary>
        Public ReadOnly Property LegendPosition As LegendPosition
            Get
                If Source.LegendPosition Is Nothing Then
                    Return Nothing
                Else
                    If _legendPosition Is Nothing Then
                        _legendPosition = New LegendPosition(Document, Source.LegendPosition)
                    End If
                    Return _legendPosition
                End If
            End Get
        End Property
    End Class

    Public Class LegendPosition
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.LegendPosition)

        Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Charts.LegendPosition)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Value As LegendPositionValues
            Get
                ' A legend position without a val attribute reads as Right.
                Return If(Source.Val Is Nothing, LegendPositionValues.Right, Source.Val.Value)
            End Get
        End Property
    End Class

    Public Class LineChart
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Charts.LineChart)

        ReadOnly _slide As Slide

        Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.Charts.LineChart)
            MyBase.New(document, source)
            _slide = slide

            ' Series are wrapped eagerly, in document order, into a fixed list. A line chart
            ' without series gives an empty list.
            _lineChartSeries = source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.LineChartSeries)().ToList().ConvertAll(Of LineChartSeries)(Function(s) New LineChartSeries(document, slide, s))

            ' Grouping is Nothing when the chart leaves out the grouping element.
            If source.Grouping IsNot Nothing Then
                _grouping = New Grouping(document, source.Grouping)
            End If
        End Sub

        Private ReadOnly _lineChartSeries As IEnumerable(Of LineChartSeries)

        Public ReadOnly Property LineChartSeries As IEnumerable(Of LineChartSeries)
            Get
                Return _lineChartSeries
            End Get
        End Property

        Private _dataLabels As DataLabels

        ''' <summary>
        ''' Only the chart-level dLbls child directly under the line chart is examined here, not
        ''' labels nested inside individual series.
        ''' </summary>
        Public ReadOnly Property DataLabels As DataLabels
            Get
                If Source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.DataLabels)() Is Nothing Then
                    Return Nothing
                Else
                    If _dataLabels Is Nothing Then
                        _dataLabels = New DataLabels(Document, Source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.Charts.DataLabels)())
                    End If
                    Return _dataLabels
                End If
            End Get
        End Property

        Private ReadOnly _grouping As Grouping

        Public ReadOnly Property Grouping As Grouping
            Get
                Return _grouping
            End Get
        End Property

    End Class

End Namespace
