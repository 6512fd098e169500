' Checks that the work presentation's slide with the given title holds a 3D pie chart that matches
' the answer deck's chart. VerifyInner finds the slide in both documents. It compares graphic
' frame counts, chart-style part counts and the first style's Id, and checks two data-label flags
' on the work chart. It then walks the pie series in pairs. The IsSame* helpers descend through
' the chart XML wrapper: series text and categories go through string references, and values go
' through number references, down to formula text, format codes, point counts and single point
' values. Each helper treats both-null as equal and asks IsExistEither before reading members, and
' any False deep in the tree returns straight back to VerifyInner.
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation


Public Class Verifier1_6_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Slide title used to find the checked slide in both the work and the answer document.
    ''' </summary>
    Private Const MeanTitleText As String = "リニューアルに向けたご要望"

    Protected Overrides Function VerifyInner() As Boolean
        ' Only the work slide lookup is null-checked; the answer slide is used directly
        ' afterwards.
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        ' Frame counts must match before the first frame of each slide is taken, so an extra or
        ' missing chart object fails early.
        If workSlide.GraphicFrames.Count <> answerSlide.GraphicFrames.Count Then Return False
        ' Only the first graphic frame on each slide is compared; its chart part carries the plot
        ' area and style parts used below.
        Dim workChartPart = workSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.Chart.ChartPart
        Dim answerChartPart = answerSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.Chart.ChartPart
        ' The work chart must be a 3D pie; a flat pie or another chart type fails here even when
        ' its data matches.
        If workChartPart.Chart.PlotArea.Pie3DChart Is Nothing Then Return False
        ' Style parts are compared by count and then by the Id of the first one, so the applied
        ' chart style must be the answer's.
        If workChartPart.ChartStyleParts.Count <> answerChartPart.ChartStyleParts.Count Then Return False
        Dim workChartStylePart = workChartPart.ChartStyleParts.FirstOrDefault()
        Dim answerChartStylePart = answerChartPart.ChartStyleParts.FirstOrDefault()
        If workChartStylePart.ChartStyle.Id <> answerChartStylePart.ChartStyle.Id Then Return False
        Dim workPieChartPart As Pie3DChart = workChartPart.Chart.PlotArea.Pie3DChart
        Dim answerPieChartPart As Pie3DChart = answerChartPart.Chart.PlotArea.Pie3DChart
        ' These data-label flags are read from the work chart alone: values must be hidden and
        ' leader lines shown, whatever the answer chart holds.
        If workPieChartPart.DataLabels.ShowValue.Value Then Return False
        If workPieChartPart.DataLabels.ShowLeaderLines.Value = False Then Return False
        ' Series are paired by position, so series count and order must both match the answer.
        If workPieChartPart.PieChartSeries.Count <> answerPieChartPart.PieChartSeries.Count Then Return False
        For i As Integer = 0 To workPieChartPart.PieChartSeries.Count - 1
            Dim workSeries As PieChartSeries = workPieChartPart.PieChartSeries(i)
            Dim answerSeries As PieChartSeries = answerPieChartPart.PieChartSeries(i)
            ' For series i, the name, the categories and the values each go through their helper,
            ' and the first mismatch ends the check.
            If IsSameSeriesText(workSeries.SeriesText, answerSeries.SeriesText) = False Then Return False
            If IsSameCategoryAxisData(workSeries.CategoryAxisData, answerSeries.CategoryAxisData) = False Then Return False
            If IsSameValues(workSeries.Values, answerSeries.Values) = False Then Return False

            ' Each work series must also carry its own data-label element, but its content is not
            ' inspected.
            If workSeries.DataLabels Is Nothing Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Categories match when both are absent or their string references match.
    ''' </summary>
    Private Function IsSameCategoryAxisData(ByVal work As CategoryAxisData, ByVal answer As CategoryAxisData) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If MyBase.IsExistEither(Of CategoryAxisData)(work, answer) Then Return False
        If IsSameStringReference(work.StringReference, answer.StringReference) = False Then Return False
        Return True
    End Function

    Private Function IsSameSeriesText(ByVal work As SeriesText, ByVal answer As SeriesText) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If MyBase.IsExistEither(Of SeriesText)(work, answer) Then Return False
        If IsSameStringReference(work.StringReference, answer.StringReference) = False Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Values match when both are absent or their number references match, formula text and cached
    ''' numbers included.
    ''' </summary>
    Private Function IsSameValues(ByVal work As Values, ByVal answer As Values) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If MyBase.IsExistEither(Of Values)(work, answer) Then Return False
        If IsSameNumberReference(work.NumberReference, answer.NumberReference) = False Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Both the source formula text and the cached numbers must match, so the same numbers drawn
    ''' from a different cell range still fail.
    ''' </summary>
    Private Function IsSameNumberReference(ByVal work As NumberReference, ByVal answer As NumberReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If MyBase.IsExistEither(Of NumberReference)(work, answer) Then Return False
        If IsSameFormula(work.Formula, answer.Formula) = False Then Return False
        If IsSameNumberingCache(work.NumberingCache, answer.NumberingCache) = False Then Return False
        Return True
    End Function

    Private Function IsSameNumberingCache(ByVal work As NumberingCache, ByVal answer As NumberingCache) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If MyBase.IsExistEither(Of NumberingCache)(work, answer) Then Return False
        If IsSameFormatCode(work.FormatCode, answer.FormatCode) = False Then Return False
        If IsSamePointCount(work.PointCount, answer.PointCount) = False Then Return False
        ' PointCount is a declared value and Points is the actual list, so both are checked. For
        ' example, a declared count of 3 with three points on each side reaches the loop, while 3
        ' points against 4 returns False here.
        If work.Points.Count <> answer.Points.Count Then Return False

        ' Points are paired by list position, and their Index attributes are then compared inside
        ' IsSameNumericPoint.
        For i As Integer = 0 To work.Points.Count - 1
            If IsSameNumericPoint(work.Points(i), answer.Points(i)) = False Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' A point matches only when both its Index and its value text agree, so points listed in a
    ''' different order fail even with the same values.
    ''' </summary>
    Private Function IsSameNumericPoint(ByVal work As NumericPoint, ByVal answer As NumericPoint) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If MyBase.IsExistEither(Of NumericPoint)(work, answer) Then Return False
        If work.Index <> answer.Index Then Return False
        If IsSameNumericValue(work.NumericValue, answer.NumericValue) = False Then Return False
        Return True
    End Function

    Private Function IsSameFormatCode(ByVal work As FormatCode, ByVal answer As FormatCode) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If MyBase.IsExistEither(Of FormatCode)(work, answer) Then Return False
        ' String.Equals compares ordinally and is case-sensitive, so a format code of 0.0 differs
        ' from 0.00.
        If work.Text.Equals(answer.Text) = False Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Used for both series names and categories: the formula and the cached strings must both
    ''' match.
    ''' </summary>
    Private Function IsSameStringReference(ByVal work As StringReference, ByVal answer As StringReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If MyBase.IsExistEither(Of StringReference)(work, answer) Then Return False
        If IsSameFormula(work.Formula, answer.Formula) = False Then Return False
        If IsSameStringCache(work.StringCache, answer.StringCache) = False Then Return False
        Return True
    End Function

    Private Function IsSameFormula(ByVal work As Formula, ByVal answer As Formula) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If MyBase.IsExistEither(Of Formula)(work, answer) Then Return False
        ' Formula text must be identical, so an absolute and a relative reference to the same
        ' range count as different.
        If work.Text.Equals(answer.Text) = False Then Return False
        Return True
    End Function

    ''' <summary>
    ''' The string cache is compared like the number cache, minus the format code: declared count,
    ''' then list length, then each point in list order.
    ''' </summary>
    Private Function IsSameStringCache(ByVal work As StringCache, ByVal answer As StringCache) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If MyBase.IsExistEither(Of StringCache)(work, answer) Then Return False
        If IsSamePointCount(work.PointCount, answer.PointCount) = False Then Return False
        If work.Points.Count <> answer.Points.Count Then Return False
        For i As Integer = 0 To work.Points.Count - 1
            If IsSameStringPoint(work.Points(i), answer.Points(i)) = False Then Return False
        Next
        Return True
    End Function

    Private Function IsSameStringPoint(ByVal work As StringPoint, ByVal answer As StringPoint) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If MyBase.IsExistEither(Of StringPoint)(work, answer) Then Return False
        If work.Index <> answer.Index Then Return False
        If IsSameNumericValue(work.NumericValue, answer.NumericValue) = False Then Return False
        Return True
    End Function

    Private Function IsSameNumericValue(ByVal work As NumericValue, ByVal answer As NumericValue) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If MyBase.IsExistEither(Of NumericValue)(work, answer) Then Return False
        ' Point values are compared as stored text, not as parsed numbers, so 5 and 5.0 count as
        ' different.
        If work.Text.Equals(answer.Text) = False Then Return False
        Return True
    End Function

    Private Function IsSamePointCount(ByVal work As PointCount, ByVal answer As PointCount) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If MyBase.IsExistEither(Of PointCount)(work, answer) Then Return False
        ' Both caches pass their declared counts here, and the counts are compared as plain
        ' values.
        If work.Value <> answer.Value Then Return False
        Return True
    End Function

End Class
