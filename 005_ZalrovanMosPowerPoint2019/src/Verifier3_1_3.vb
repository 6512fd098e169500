' Grades a chart task on the slide with a fixed title by walking the last chart on the work and
' answer slides in parallel. Top-level checks compare frame count, absence of a color map
' override, chart style and color style ids, and bar direction. Each bar series is then compared
' by series text, category data and values. Those three go through a chain of private IsSame
' helpers that descend into references, caches and points. All the helpers share one null rule:
' two Nothing values match, the pair fails when IsExistEither returns True, and otherwise the
' children are compared. The first difference anywhere returns False.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Public Class Verifier3_1_3
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanSlideTitle As String = "人気スポットBest3"
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As Slide = WorkDocument().Slides.GetBySlideTitle(MeanSlideTitle)
        If workSlide Is Nothing Then
            Return False
        End If

        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        ' Frame counts must be equal before the last frame on each slide is taken as the chart to
        ' compare.
        If Not workSlide.GraphicFrames.Count = answerSlide.GraphicFrames.Count Then
            Return False
        End If

        Dim workChartSpace As ChartSpace = workSlide.GraphicFrames.LastOrDefault().Graphic.GraphicData.Chart
        Dim answerChartSpace As ChartSpace = answerSlide.GraphicFrames.LastOrDefault().Graphic.GraphicData.Chart
        Dim workChartPart As ChartPart = workChartSpace.ChartPart
        Dim answerChartPart As ChartPart = answerChartSpace.ChartPart
        ' Any ColorMapOverride child of the work chart space fails, whatever the answer holds.
        If workChartSpace.Source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.ColorMapOverride)().Count() > 0 Then
            Return False
        End If

        ' Only the first style part of each chart is compared, by its style id.
        If Not workChartPart.ChartStyleParts.FirstOrDefault().ChartStyle.Id = answerChartPart.ChartStyleParts.FirstOrDefault().ChartStyle.Id Then
            Return False
        End If

        Dim workColorStyles As ChartColorStylePart = workChartPart.ChartColorStyleParts.FirstOrDefault()
        Dim answerColorStyles As ChartColorStylePart = answerChartPart.ChartColorStyleParts.FirstOrDefault()
        If Not workColorStyles.ColorStyle.Id = answerColorStyles.ColorStyle.Id Then
            Return False
        End If

        Dim workBarChart As BarChart = workChartPart.Chart.PlotArea.BarChart
        Dim answerBarChart As BarChart = answerChartPart.Chart.PlotArea.BarChart
        ' Bar direction (bar versus column in DrawingML charts) is compared through
        ' IsSameVal_OpenXmlLeafElement on the raw elements.
        If Not IsSameVal_OpenXmlLeafElement(workBarChart.Source.BarDirection, answerBarChart.Source.BarDirection) Then
            Return False
        End If

        If Not workBarChart.BarChartSeries.Count() = answerBarChart.BarChartSeries.Count() Then
            Return False
        End If

        Dim workBarChartSeries As BarChartSeries
        Dim answerBarChartSeries As BarChartSeries
        ' Series are paired by position, so reordering the series fails even when the same series
        ' exist.
        For k As Integer = 0 To workBarChart.BarChartSeries.Count() - 1
            workBarChartSeries = workBarChart.BarChartSeries(k)
            answerBarChartSeries = answerBarChart.BarChartSeries(k)
            If Not IsSameSeriesText(workBarChartSeries.SeriesText, answerBarChartSeries.SeriesText) Then
                Return False
            End If

            If Not IsSameCategoryAxisData(workBarChartSeries.CategoryAxisData, answerBarChartSeries.CategoryAxisData) Then
                Return False
            End If

            If Not IsSameValues(workBarChartSeries.Values, answerBarChartSeries.Values) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Category data matches when both string references match; only the string reference is
    ''' compared, and any other category source is not looked at.
    ''' </summary>
    Private Function IsSameCategoryAxisData(work As CategoryAxisData, answer As CategoryAxisData) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        If Not IsSameStringReference(work.StringReference, answer.StringReference) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Series names are compared through the same string-reference check as categories.
    ''' </summary>
    Private Function IsSameSeriesText(work As SeriesText, answer As SeriesText) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        If Not IsSameStringReference(work.StringReference, answer.StringReference) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Values are compared only through their number reference.
    ''' </summary>
    Private Function IsSameValues(work As Values, answer As Values) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        If Not IsSameNumberReference(work.NumberReference, answer.NumberReference) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' A number reference matches when its formula passes IsSameFormula and its cached numbers
    ''' match.
    ''' </summary>
    Private Function IsSameNumberReference(work As NumberReference, answer As NumberReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        If Not IsSameFormula(work.Formula, answer.Formula) Then
            Return False
        End If

        If Not IsSameNumberingCache(work.NumberingCache, answer.NumberingCache) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The cache is compared on format code, declared point count, actual number of point elements,
    ''' and each point in order. The declared count and the element count are checked separately,
    ''' because a cache can declare more points than it lists.
    ''' </summary>
    Private Function IsSameNumberingCache(work As NumberingCache, answer As NumberingCache) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        If Not IsSameFormatCode(work.FormatCode, answer.FormatCode) Then
            Return False
        End If

        If Not IsSamePointCount(work.PointCount, answer.PointCount) Then
            Return False
        End If

        If Not work.Points.Count = answer.Points.Count Then
            Return False
        End If

        ' Points are paired by list position, and each pair must also agree on its Index.
        For i As Integer = 0 To work.Points.Count - 1
            If Not IsSameNumericPoint(work.Points(i), answer.Points(i)) Then
                Return False
            End If
        Next

        Return True
    End Function

    Private Function IsSameNumericPoint(work As NumericPoint, answer As NumericPoint) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        If Not work.Index = answer.Index Then
            Return False
        End If

        If Not IsSameNumericValue(work.NumericValue, answer.NumericValue) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Format codes must match exactly, so "General" against "0.0" fails.
    ''' </summary>
    Private Function IsSameFormatCode(work As FormatCode, answer As FormatCode) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        If Not work.Text.Equals(answer.Text) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' A string reference matches on its formula and its cached strings, the same shape as the
    ''' number-reference check.
    ''' </summary>
    Private Function IsSameStringReference(work As StringReference, answer As StringReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        If Not IsSameFormula(work.Formula, answer.Formula) Then
            Return False
        End If

        If Not IsSameStringCache(work.StringCache, answer.StringCache) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Formulas are compared with EndsWith rather than Equals: the work text must end with the
    ''' answer text. So "Book1!$B$2:$B$4" matches an answer of "$B$2:$B$4", but "$B$2:$B$5" does
    ''' not.
    ''' </summary>
    Private Function IsSameFormula(work As Formula, answer As Formula) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        If Not work.Text.EndsWith(answer.Text) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' String caches are compared like number caches but without a format code: declared count,
    ''' element count, then each point by position.
    ''' </summary>
    Private Function IsSameStringCache(work As StringCache, answer As StringCache) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        If Not IsSamePointCount(work.PointCount, answer.PointCount) Then
            Return False
        End If

        If Not work.Points.Count = answer.Points.Count Then
            Return False
        End If

        For i As Integer = 0 To work.Points.Count - 1
            If Not IsSameStringPoint(work.Points(i), answer.Points(i)) Then
                Return False
            End If
        Next

        Return True
    End Function

    Private Function IsSameStringPoint(work As StringPoint, answer As StringPoint) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        ' Index must match, and then the cached text is compared through IsSameNumericValue, which
        ' compares the Text of the NumericValue child.
        If Not work.Index = answer.Index Then
            Return False
        End If

        If Not IsSameNumericValue(work.NumericValue, answer.NumericValue) Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameNumericValue(work As NumericValue, answer As NumericValue) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        ' Uses an ordinal, case-sensitive text comparison, so "1" and "1.0" differ even when they
        ' mean the same number.
        If Not work.Text.Equals(answer.Text) Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSamePointCount(work As PointCount, answer As PointCount) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        ' Compares the declared counts as values, so 3 against 4 fails here before the point lists
        ' are looked at.
        If Not work.Value = answer.Value Then
            Return False
        End If

        Return True
    End Function

End Class
