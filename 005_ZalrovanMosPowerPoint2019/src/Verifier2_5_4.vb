' Compares the chart on the titled slide of the work presentation against the answer presentation.
' VerifyInner finds the slide in both documents by MeanTitleText and requires equal graphic-frame
' counts. It then takes the chart behind the first frame of each and compares style and
' color-style Ids, bar direction and every bar series. Series go through a chain of comparers,
' from series text, categories and values down to formulas, caches and single points. A final
' check requires clustered grouping on the work chart. Every comparer shares one pattern: two
' absent elements match, a True from IsExistEither is a mismatch, and only then are children
' compared.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Packaging

Public Class Verifier2_5_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "レジ袋有料化の意見"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If workSlide Is Nothing Then
            Return False
        End If

        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' Equal frame counts do not pair frames; only the first frame on each side is examined
        ' below, and its graphic data is read as a chart.
        If workSlide.GraphicFrames.Count <> answerSlide.GraphicFrames.Count Then
            Return False
        End If

        Dim workChartSpace = workSlide.GraphicFrames.FirstOrDefault.Graphic.GraphicData.Chart
        Dim answerChartSpace = answerSlide.GraphicFrames.FirstOrDefault.Graphic.GraphicData.Chart

        Dim workChartPart As ChartPart = workChartSpace.ChartPart
        Dim answerChartPart As ChartPart = answerChartSpace.ChartPart

        ' Only the first style part and the first color style part of each chart are compared, and
        ' by Id alone, not by their contents.
        If workChartPart.ChartStyleParts.FirstOrDefault.ChartStyle.Id <> answerChartPart.ChartStyleParts.FirstOrDefault.ChartStyle.Id Then
            Return False
        End If


        Dim workChartColorStylePart = workChartPart.ChartColorStyleParts.FirstOrDefault
        Dim answerChartColorStylePart = answerChartPart.ChartColorStyleParts.FirstOrDefault

        If workChartColorStylePart.ColorStyle.Id <> answerChartColorStylePart.ColorStyle.Id Then
            Return False
        End If


        Dim workChart = workChartPart.Chart

        Dim workBarChart = workChart.PlotArea.BarChart

        Dim answerBarchart = answerChartPart.Chart.PlotArea.BarChart

        ' BarDirection separates vertical column layout from horizontal bar layout, so a chart
        ' drawn the other way fails here.
        If IsSameVal_OpenXmlLeafElement(workBarChart.Source.BarDirection, answerBarchart.Source.BarDirection) = False Then
            Return False
        End If

        ' After this count check, series are paired by index, so the same data entered in a
        ' different series order fails.
        If workBarChart.BarChartSeries.Count <> answerBarchart.BarChartSeries.Count Then
            Return False
        End If

        For i As Integer = 0 To workBarChart.BarChartSeries.Count - 1

            Dim workBarChartSeries = workBarChart.BarChartSeries(i)

            Dim answerBarChartSeries = answerBarchart.BarChartSeries(i)

            'グラフ用のデータを含む複数のセル範囲
            If Me.IsSameSeriesText(workBarChartSeries.SeriesText, answerBarChartSeries.SeriesText) = False Then
                Return False
            End If

            '横(項目)軸にする範囲
            If Me.IsSameCategoryAxisData(workBarChartSeries.CategoryAxisData, answerBarChartSeries.CategoryAxisData) = False Then
                Return False
            End If

            'データ要素の範囲
            If Me.IsSameValues(workBarChartSeries.Values, answerBarChartSeries.Values) = False Then
                Return False
            End If

        Next

        ' Grouping is not compared with the answer; the work chart must itself be Clustered, so
        ' stacked or percent-stacked bars fail even when all their data match.
        If workBarChart.Grouping.Value <> DocumentFormat.OpenXml.Drawing.Charts.BarGroupingValues.Clustered Then
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' Category data is compared only through its string reference; when both sides lack a
    ''' StringReference, this check passes.
    ''' </summary>
    Private Function IsSameCategoryAxisData(ByVal work As CategoryAxisData, ByVal answer As CategoryAxisData) As Boolean

        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If Me.IsExistEither(Of CategoryAxisData)(work, answer) Then
            Return False
        End If

        If Me.IsSameStringReference(work.StringReference, answer.StringReference) = False Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameSeriesText(ByVal work As SeriesText, ByVal answer As SeriesText) As Boolean

        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If Me.IsExistEither(Of SeriesText)(work, answer) Then
            Return False
        End If

        If Me.IsSameStringReference(work.StringReference, answer.StringReference) = False Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Series values are numeric, so they go through NumberReference rather than the string chain
    ''' used for series text and categories.
    ''' </summary>
    Private Function IsSameValues(ByVal work As Values, ByVal answer As Values) As Boolean

        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If Me.IsExistEither(Of Values)(work, answer) Then
            Return False
        End If

        If Me.IsSameNumberReference(work.NumberReference, answer.NumberReference) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The cache holds the numbers the chart displays, so a correct range whose cells hold
    ''' different contents still fails at the cache comparison.
    ''' </summary>
    Private Function IsSameNumberReference(ByVal work As NumberReference, ByVal answer As NumberReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If Me.IsExistEither(Of NumberReference)(work, answer) Then
            Return False
        End If

        If Me.IsSameFormula(work.Formula, answer.Formula) = False Then
            Return False
        End If

        If Me.IsSameNumberingCache(work.NumberingCache, answer.NumberingCache) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Format code, declared point count and the actual point list are checked in that order, and
    ''' points are paired by their position in the list.
    ''' </summary>
    Private Function IsSameNumberingCache(ByVal work As NumberingCache, ByVal answer As NumberingCache) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If Me.IsExistEither(Of NumberingCache)(work, answer) Then
            Return False
        End If

        If Me.IsSameFormatCode(work.FormatCode, answer.FormatCode) = False Then
            Return False
        End If

        If Me.IsSamePointCount(work.PointCount, answer.PointCount) = False Then
            Return False
        End If

        ' A cache can list fewer points than its declared count when cells are empty, so the list
        ' length is compared separately from PointCount.
        If work.Points.Count <> answer.Points.Count Then
            Return False
        End If

        For i = 0 To work.Points.Count - 1
            If Me.IsSameNumericPoint(work.Points(i), answer.Points(i)) = False Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Index is the point's position in the source range, and its value is compared as text, so
    ''' "12" and "12.0" count as different values.
    ''' </summary>
    Private Function IsSameNumericPoint(ByVal work As NumericPoint, ByVal answer As NumericPoint) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If Me.IsExistEither(Of NumericPoint)(work, answer) Then
            Return False
        End If

        If work.Index <> answer.Index Then
            Return False
        End If

        If Me.IsSameNumericValue(work.NumericValue, answer.NumericValue) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Format codes must match character for character, so "General" against "0.0" fails even when
    ''' the numbers agree.
    ''' </summary>
    Private Function IsSameFormatCode(ByVal work As FormatCode, ByVal answer As FormatCode) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If Me.IsExistEither(Of FormatCode)(work, answer) Then
            Return False
        End If

        If work.Text.Equals(answer.Text) = False Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameStringReference(ByVal work As StringReference, ByVal answer As StringReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If Me.IsExistEither(Of StringReference)(work, answer) Then
            Return False
        End If

        If Me.IsSameFormula(work.Formula, answer.Formula) = False Then
            Return False
        End If

        If Me.IsSameStringCache(work.StringCache, answer.StringCache) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The work formula need only end with the answer formula. With answer Sheet1!$B$1, the work
    ''' formula [1]Sheet1!$B$1 passes, while Sheet1!$B$1:$B$3 fails.
    ''' </summary>
    Private Function IsSameFormula(ByVal work As Formula, ByVal answer As Formula) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If Me.IsExistEither(Of Formula)(work, answer) Then
            Return False
        End If

        If work.Text.EndsWith(answer.Text) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Mirrors IsSameNumberingCache without a format code: the declared count, the list length, and
    ''' then the index-paired string points are checked.
    ''' </summary>
    Private Function IsSameStringCache(ByVal work As StringCache, ByVal answer As StringCache) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If Me.IsExistEither(Of StringCache)(work, answer) Then
            Return False
        End If

        If Me.IsSamePointCount(work.PointCount, answer.PointCount) = False Then
            Return False
        End If

        If work.Points.Count <> answer.Points.Count Then
            Return False
        End If

        For i = 0 To work.Points.Count - 1
            If Me.IsSameStringPoint(work.Points(i), answer.Points(i)) = False Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' String points keep their text in a c:v element, which the SDK exposes as NumericValue, so
    ''' this is an exact text comparison despite the name.
    ''' </summary>
    Private Function IsSameStringPoint(ByVal work As StringPoint, ByVal answer As StringPoint) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If Me.IsExistEither(Of StringPoint)(work, answer) Then
            Return False
        End If

        If work.Index <> answer.Index Then
            Return False
        End If

        If Me.IsSameNumericValue(work.NumericValue, answer.NumericValue) = False Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameNumericValue(ByVal work As NumericValue, ByVal answer As NumericValue) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If Me.IsExistEither(Of NumericValue)(work, answer) Then
            Return False
        End If

        If work.Text.Equals(answer.Text) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Declared counts must be equal, so a count of 3 against 4 fails even if every listed point
    ''' agrees.
    ''' </summary>
    Private Function IsSamePointCount(ByVal work As PointCount, ByVal answer As PointCount) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If Me.IsExistEither(Of PointCount)(work, answer) Then
            Return False
        End If

        If work.Value <> answer.Value Then
            Return False
        End If

        Return True
    End Function

End Class
