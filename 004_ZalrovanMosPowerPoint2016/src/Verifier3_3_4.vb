' Compares the chart on the slide titled MeanSliteTitle in the work document with the same chart
' in the answer document. VerifyInner first requires matching shape-tree and graphic-frame counts,
' a chart title, no legend, and chart-level data labels with values and leader lines turned off.
' It then pairs 3D pie series by index and checks each pair through a chain of IsSame helpers.
' These descend from series text, categories and values to references, formulas, caches and single
' points. Each helper treats two nulls as equal, returns False when IsExistEither returns True,
' and then compares the children field by field.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Public Class Verifier3_3_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSliteTitle As String = "社内アンケート"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)
        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanSliteTitle)

        If workSlide Is Nothing Then
            Return False
        End If

        ' An extra or missing shape on the work slide fails here, even when the chart itself is
        ' right.
        If workSlide.ShapeTree.Count <> answerSlide.ShapeTree.Count Then
            Return False
        End If

        If workSlide.GraphicFrames.Count <> answerSlide.GraphicFrames.Count Then
            Return False
        End If

        ' Only the first graphic frame is examined; if it holds no chart, Chart is Nothing and the
        ' check fails.
        Dim workChart = workSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.Chart
        If workChart Is Nothing Then
            Return False
        End If
        Dim workChartPart = workChart.ChartPart
        Dim answerChartPart = answerSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.Chart.ChartPart

        If workChartPart.Chart.Title Is Nothing Then
            Return False
        End If

        ' The legend must be removed: any Legend element fails.
        If workChartPart.Chart.Legend IsNot Nothing Then
            Return False
        End If

        Dim workPie = workChartPart.Chart.PlotArea.Pie3DChart
        Dim answerPie = answerChartPart.Chart.PlotArea.Pie3DChart

        ' Value labels and leader lines must be off on the chart-level data labels, while the loop
        ' below still requires each series to carry its own DataLabels element.
        If workPie.DataLabels.ShowValue.Value Then
            Return False
        End If

        If workPie.DataLabels.ShowLeaderLines.Value Then
            Return False
        End If

        If workPie.PieChartSeries.Count <> answerPie.PieChartSeries.Count Then
            Return False
        End If

        ' Series are matched by position, so the same series in a different order fails.
        For i = 0 To workPie.PieChartSeries.Count - 1
            Dim workSeries = workPie.PieChartSeries(i)
            Dim answerSeries = answerPie.PieChartSeries(i)

            If Not IsSameSeriesText(workSeries.SeriesText, answerSeries.SeriesText) Then
                Return False
            End If

            If Not IsSameCategoryAxisData(workSeries.CategoryAxisData, answerSeries.CategoryAxisData) Then
                Return False
            End If

            If Not IsSameValues(workSeries.Values, answerSeries.Values) Then
                Return False
            End If

            If workSeries.DataLabels Is Nothing Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Categories are equal when both are absent, or when both have string references with the same
    ''' formula and identical cached strings.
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
    ''' Series names go through the same StringReference comparison as categories.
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
    ''' Values are compared through their number reference, which covers the formula, format code,
    ''' declared point count and each cached point.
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
    ''' The formula is checked first and the cache second, so a pair whose formulas differ is
    ''' rejected before any cached number is read.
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
    ''' The declared PointCount and the actual number of Points are checked separately, so a cache
    ''' whose stated count disagrees with its point list can fail either test. Points are then
    ''' paired by list position.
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

        If work.Points.Count <> answer.Points.Count Then
            Return False
        End If

        For i = 0 To work.Points.Count - 1
            If Not IsSameNumericPoint(work.Points(i), answer.Points(i)) Then
                Return False
            End If
        Next

        Return True
    End Function
    ''' <summary>
    ''' Index and value text must both match, so values are compared as text: for example, 10 and
    ''' 10.0 differ.
    ''' </summary>
    Private Function IsSameNumericPoint(work As NumericPoint, answer As NumericPoint) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        If work.Index <> answer.Index Then
            Return False
        End If
        If Not IsSameNumericValue(work.NumericValue, answer.NumericValue) Then
            Return False
        End If

        Return True
    End Function
    Private Function IsSameFormatCode(work As FormatCode, answer As FormatCode) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        ' Format codes must match character for character.
        If Not work.Text.Equals(answer.Text) Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Both the formula and the string cache must pass; either one failing makes the references
    ''' unequal.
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
    ''' Formula text is compared ordinally: a formula that refers to the same cells but is written
    ''' differently, for example with or without $ signs, counts as different.
    ''' </summary>
    Private Function IsSameFormula(work As Formula, answer As Formula) As Boolean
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
    ''' Same steps as IsSameNumberingCache, except that there is no format code to compare.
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

        If work.Points.Count <> answer.Points.Count Then
            Return False
        End If

        For i = 0 To work.Points.Count - 1
            If Not IsSameStringPoint(work.Points(i), answer.Points(i)) Then
                Return False
            End If
        Next

        Return True

    End Function
    ''' <summary>
    ''' String points also keep their text in a NumericValue child, so the Index and that text must
    ''' both match.
    ''' </summary>
    Private Function IsSameStringPoint(work As StringPoint, answer As StringPoint) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        If work.Index <> answer.Index Then
            Return False
        End If
        If Not IsSameNumericValue(work.NumericValue, answer.NumericValue) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Every point comparison ends in this leaf, which compares raw text with no numeric parsing.
    ''' </summary>
    Private Function IsSameNumericValue(work As NumericValue, answer As NumericValue) As Boolean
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
    ''' Compares the declared count values: for example, 4 against 5 fails before any point is
    ''' visited, because callers check PointCount first.
    ''' </summary>
    Private Function IsSamePointCount(work As PointCount, answer As PointCount) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        If IsExistEither(work, answer) Then
            Return False
        End If

        If work.Value <> answer.Value Then
            Return False
        End If

        Return True
    End Function

End Class
