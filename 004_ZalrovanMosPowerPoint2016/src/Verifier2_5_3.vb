' Checks a bar chart on the titled slide against the answer presentation. It compares the graphic
' frame count, the chart style and color style ids, and the bar direction. For each series it
' compares the name, category and value data, and it finally requires the worked chart to use
' clustered grouping. Only the first graphic frame on each slide is examined. The private IsSame*
' functions form a tree that walks from a series down to single cached points, each returning True
' when both sides are Nothing and False at the first difference.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts


Public Class Verifier2_5_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "レジ袋有料化の意見"

    Protected Overrides Function VerifyInner() As Boolean

        Dim w_slide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(Verifier2_5_3.MeanTitleText)
        If w_slide Is Nothing Then
            Return False
        End If
        Dim a_slide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(Verifier2_5_3.MeanTitleText)

        ' The frame counts must agree; after this, only the first frame of each slide is read as
        ' the chart.
        If w_slide.GraphicFrames.Count <> a_slide.GraphicFrames.Count Then
            Return False
        End If

        Dim w_chart As ChartSpace = w_slide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.Chart
        Dim a_chart As ChartSpace = a_slide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.Chart

        Dim w_chartPart As ChartPart = w_chart.ChartPart
        Dim a_chartPart As ChartPart = a_chart.ChartPart

        ' Style and color style are compared by the Id of the first style part attached to each
        ' chart part, so a chart given another style preset fails even when its data is identical.
        If w_chartPart.ChartStyleParts.FirstOrDefault().ChartStyle.Id <>
            a_chartPart.ChartStyleParts.FirstOrDefault().ChartStyle.Id Then
            Return False
        End If

        Dim w_colorStylePart As ChartColorStylePart = w_chartPart.ChartColorStyleParts.FirstOrDefault()
        Dim a_colorStylePart As ChartColorStylePart = a_chartPart.ChartColorStyleParts.FirstOrDefault()
        If w_colorStylePart.ColorStyle.Id <>
            a_colorStylePart.ColorStyle.Id Then
            Return False
        End If

        Dim w_barChart As BarChart = w_chartPart.Chart.PlotArea.BarChart
        Dim a_barChart As BarChart = a_chartPart.Chart.PlotArea.BarChart

        ' Bar direction, bar versus column, is compared with the inherited leaf-element helper.
        If Not Me.IsSameVal_OpenXmlLeafElement(w_barChart.Source.BarDirection,
                a_barChart.Source.BarDirection) Then
            Return False
        End If

        If w_barChart.BarChartSeries.Count <> a_barChart.BarChartSeries.Count Then
            Return False
        End If

        ' Series are paired by position, which is why equal counts are required just before this
        ' loop.
        For idx As Integer = 0 To w_barChart.BarChartSeries.Count - 1
            Dim w_barChartSeries As BarChartSeries = w_barChart.BarChartSeries(idx)
            Dim a_barChartSeries As BarChartSeries = a_barChart.BarChartSeries(idx)

            If Not Me.IsSameSeriesText(w_barChartSeries.SeriesText, a_barChartSeries.SeriesText) Then
                Return False
            End If
            If Not Me.IsSameCategoryAxisData(w_barChartSeries.CategoryAxisData, a_barChartSeries.CategoryAxisData) Then
                Return False
            End If
            If Not Me.IsSameValues(w_barChartSeries.Values, a_barChartSeries.Values) Then
                Return False
            End If

        Next

        '' Verify Grouping is Clustered.
        If w_barChart.Grouping.Value <> DocumentFormat.OpenXml.Drawing.Charts.BarGroupingValues.Clustered Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Category labels are compared through their string reference, meaning its formula and its
    ''' cached label strings.
    ''' </summary>
    Private Function IsSameCategoryAxisData(work As CategoryAxisData, answer As CategoryAxisData) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        ' Every comparer below uses the same guard order: a pair where both are Nothing passes,
        ' then the inherited IsExistEither test runs before any member of work or answer is read.
        If Me.IsExistEither(work, answer) Then Return False
        If Not Me.IsSameStringReference(work.StringReference,
                                        answer.StringReference) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The series name is also stored as a string reference, so it gets the same formula and cache
    ''' comparison as category labels.
    ''' </summary>
    Private Function IsSameSeriesText(work As SeriesText, answer As SeriesText) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If Me.IsExistEither(work, answer) Then Return False
        If Not Me.IsSameStringReference(work.StringReference,
                                        answer.StringReference) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Series values go through a number reference, which holds a formula plus cached numbers.
    ''' </summary>
    Private Function IsSameValues(work As Values, answer As Values) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If Me.IsExistEither(work, answer) Then Return False
        If Not Me.IsSameNumberReference(work.NumberReference,
                                        answer.NumberReference) Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameNumberReference(work As NumberReference, answer As NumberReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If Me.IsExistEither(work, answer) Then Return False
        If Not Me.IsSameFormula(work.Formula,
                                answer.Formula) Then
            Return False
        End If
        If Not Me.IsSameNumberingCache(work.NumberingCache,
                                       answer.NumberingCache) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Cached numbers must match in format code, in the declared point count, and in each point
    ''' taken in order.
    ''' </summary>
    Private Function IsSameNumberingCache(work As NumberingCache, answer As NumberingCache) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If Me.IsExistEither(work, answer) Then Return False
        If Not Me.IsSameFormatCode(work.FormatCode,
                                   answer.FormatCode) Then
            Return False
        End If

        If Not Me.IsSamePointCount(work.PointCount,
                                   answer.PointCount) Then
            Return False
        End If

        ' The actual Points list length is checked separately from the declared PointCount. Points
        ' are paired by list position, and IsSameNumericPoint also requires the same Index, so
        ' reordered points fail even when the set of values matches.
        If work.Points.Count <> answer.Points.Count Then Return False
        For idx As Integer = 0 To work.Points.Count - 1
            If Not Me.IsSameNumericPoint(work.Points(idx),
                                                    answer.Points(idx)) Then
                Return False
            End If
        Next

        Return True
    End Function

    Private Function IsSameNumericPoint(work As NumericPoint, answer As NumericPoint) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If Me.IsExistEither(work, answer) Then Return False
        If Not work.Index = answer.Index Then Return False
        If Not Me.IsSameNumericValue(work.NumericValue,
                                     answer.NumericValue) Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameFormatCode(work As FormatCode, answer As FormatCode) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If Me.IsExistEither(work, answer) Then Return False
        ' String.Equals is ordinal and case-sensitive, so a format code of General does not match
        ' general.
        If Not work.Text.Equals(answer.Text) Then Return False

        Return True
    End Function

    Private Function IsSameStringReference(work As StringReference, answer As StringReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If Me.IsExistEither(work, answer) Then Return False
        If Not Me.IsSameFormula(work.Formula,
                                answer.Formula) Then
            Return False
        End If
        If Not Me.IsSameStringCache(work.StringCache,
                                    answer.StringCache) Then
            Return False
        End If
        Return True
    End Function

    Private Function IsSameFormula(work As Formula, answer As Formula) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If Me.IsExistEither(work, answer) Then Return False
        ' EndsWith lets the worked formula carry an extra prefix. A worked Sheet1!$B$2:$B$4 passes
        ' against an answer of $B$2:$B$4, but the reverse fails, and so does any different range.
        If Not work.Text.EndsWith(answer.Text) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' The string cache follows the numeric cache pattern: declared count first, then each point by
    ''' position.
    ''' </summary>
    Private Function IsSameStringCache(work As StringCache, answer As StringCache) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If Me.IsExistEither(work, answer) Then Return False
        If Not Me.IsSamePointCount(work.PointCount,
                                   answer.PointCount) Then
            Return False
        End If

        If work.Points.Count <> answer.Points.Count Then Return False
        For idx As Integer = 0 To work.Points.Count - 1
            If Not Me.IsSameStringPoint(work.Points(idx),
                                        answer.Points(idx)) Then
                Return False
            End If
        Next

        Return True
    End Function

    Private Function IsSameStringPoint(work As StringPoint, answer As StringPoint) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If Me.IsExistEither(work, answer) Then Return False
        If Not work.Index = answer.Index Then Return False
        ' A string point keeps its text in a NumericValue element, so its comparison reuses
        ' IsSameNumericValue.
        If Not Me.IsSameNumericValue(work.NumericValue,
                                     answer.NumericValue) Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameNumericValue(work As NumericValue, answer As NumericValue) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If Me.IsExistEither(work, answer) Then Return False
        ' Values are compared as text and are not parsed, so 1.0 and 1 differ; the cached values
        ' must be written identically.
        If Not work.Text.Equals(answer.Text) Then Return False

        Return True
    End Function

    Private Function IsSamePointCount(work As PointCount, answer As PointCount) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If Me.IsExistEither(work, answer) Then Return False
        ' The declared count attribute is compared here, so a cache declaring 3 points fails
        ' against one declaring 4 before any points are walked.
        If Not work.Value = answer.Value Then Return False

        Return True
    End Function
End Class
