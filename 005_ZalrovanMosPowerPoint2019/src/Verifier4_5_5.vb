' Checks that the 3D pie chart on the slide titled MeanTitleText in the work presentation matches
' the chart in the answer presentation. VerifyInner finds the slide in both documents and compares
' their shape and graphic-frame counts. It then takes the chart part of the last graphic frame on
' each slide. The work chart is rejected if it has a title, if its first style Id or style-part
' count differs, or if it has no 3D pie chart. Each pie series is then compared by index through
' two chains of private helpers: series text goes through string reference, formula and string
' cache, and values go through number reference, formula and number cache. Every helper first
' accepts two Nothing nodes, then rejects the pair when IsExistEither returns True, and only then
' reads child elements.
Imports Zalrovan.Mos.Mos2016.Core
Imports P = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports C = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts

Public Class Verifier4_5_5
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "市場分析（２）"

    ''' <summary>
    ''' メインの判定処理（判定対象について記述）<br/>
    ''' 必ず継承しなければいけないオーバーライドメソッドです。
    ''' </summary>
    ''' <returns>正答なら true を返却</returns>
    ''' <remarks>共通の判定処理は AbstractVerifier.IsSuccess に記述されています。</remarks>
    Protected Overrides Function VerifyInner() As Boolean
        ' The work slide is looked up first, and a miss fails the check; the answer slide is
        ' fetched afterwards with the same title.
        Dim workSlide As P.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If workSlide Is Nothing Then Return False

        Dim answerSlide As P.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' Counts must match exactly, so an extra or missing shape or graphic frame on the work
        ' slide fails before any chart is opened.
        If workSlide.ShapeTree.Count <> answerSlide.ShapeTree.Count Then Return False
        If workSlide.GraphicFrames.Count <> answerSlide.GraphicFrames.Count Then Return False

        ' The chart comes from the last graphic frame on each slide, so the comparison pairs the
        ' final frames rather than frames found by content.
        Dim workChartPart As PowerPoint2016Wrapper.OpenXml.Packaging.ChartPart = workSlide.GraphicFrames.LastOrDefault().Graphic.GraphicData.Chart.ChartPart
        Dim answerChartPart As PowerPoint2016Wrapper.OpenXml.Packaging.ChartPart = answerSlide.GraphicFrames.LastOrDefault().Graphic.GraphicData.Chart.ChartPart

        Dim workTitle = workChartPart.Chart.Source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.Title).FirstOrDefault()

        ' A Title element directly under the work chart fails the check; the answer chart's title
        ' is not examined.
        If workTitle IsNot Nothing Then Return False
        ' Only the first style part of each chart is compared by Id, and the number of style parts
        ' must also agree.
        If workChartPart.ChartStyleParts.FirstOrDefault().ChartStyle.Id <> answerChartPart.ChartStyleParts.FirstOrDefault().ChartStyle.Id Then Return False

        If workChartPart.ChartStyleParts.Count <> answerChartPart.ChartStyleParts.Count Then Return False
        ' A work chart whose plot area holds no 3D pie chart fails here; the answer chart is read
        ' without this check.
        If workChartPart.Chart.PlotArea.Pie3DChart Is Nothing Then Return False

        Dim work3DPieChart As C.Pie3DChart = workChartPart.Chart.PlotArea.Pie3DChart
        Dim answer3DPieChart As C.Pie3DChart = answerChartPart.Chart.PlotArea.Pie3DChart

        If work3DPieChart.PieChartSeries.Count <> answer3DPieChart.PieChartSeries.Count Then Return False

        Dim workSeries As C.PieChartSeries
        Dim answerSeries As C.PieChartSeries
        ' Series are paired by position, so reordering series in the work chart fails even when
        ' the same series are present.
        For index As Integer = 0 To work3DPieChart.PieChartSeries.Count - 1
            workSeries = work3DPieChart.PieChartSeries(index)
            answerSeries = answer3DPieChart.PieChartSeries(index)

            If Not IsSameSeriesText(workSeries.SeriesText, answerSeries.SeriesText) Then Return False
            If Not IsSameValues(workSeries.Values, answerSeries.Values) Then Return False
        Next

        Return True
    End Function

#Region "シリーズテキスト判定処理"

    Private Function IsSameSeriesText(work As C.SeriesText, answer As C.SeriesText) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False
        If Not IsSameStringReference(work.StringReference, answer.StringReference) Then Return False

        Return True
    End Function


    Private Function IsSameStringReference(work As C.StringReference, answer As C.StringReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False
        If Not IsSameFormula(work.Formula, answer.Formula) Then Return False
        If Not IsSameStringCache(work.StringCache, answer.StringCache) Then Return False

        Return True
    End Function


    Private Function IsSameFormula(work As C.Formula, answer As C.Formula) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False
        ' The work formula only has to end with the answer's text. For example, work "Sheet2!$A$1"
        ' with answer "$A$1" matches, but the reverse does not.
        If Not work.Text.EndsWith(answer.Text) Then Return False

        Return True
    End Function

    Private Function IsSameStringCache(work As C.StringCache, answer As C.StringCache) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False
        If Not IsSamePointCount(work.PointCount, answer.PointCount) Then Return False
        ' The declared point count and the actual number of points are both checked before the
        ' points are compared one by one in index order.
        If work.Points.Count <> answer.Points.Count Then Return False

        For index As Integer = 0 To work.Points.Count - 1
            If Not IsSameStringPoint(work.Points(index), answer.Points(index)) Then Return False
        Next

        Return True
    End Function

    Private Function IsSamePointCount(work As C.PointCount, answer As C.PointCount) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False
        If work.Value <> answer.Value Then Return False

        Return True
    End Function


    Private Function IsSameStringPoint(work As C.StringPoint, answer As C.StringPoint) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False
        ' A point's index attribute must match as well as its text, so the same text stored at
        ' another index fails.
        If work.Index <> answer.Index Then Return False
        If Not IsSameNumericValue(work.NumericValue, answer.NumericValue) Then Return False

        Return True
    End Function

    Private Function IsSameNumericValue(work As C.NumericValue, answer As C.NumericValue) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False
        ' Value text is compared with ordinal String.Equals, so "10" and "10.0" differ.
        If Not work.Text.Equals(answer.Text) Then Return False

        Return True
    End Function

#End Region

#Region "値の判定処理"

    Private Function IsSameValues(work As C.Values, answer As C.Values) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False
        If Not IsSameNumberReference(work.NumberReference, answer.NumberReference) Then Return False

        Return True
    End Function

    Private Function IsSameNumberReference(work As C.NumberReference, answer As C.NumberReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False
        ' IsSameFormula is shared with the series-text path, so formulas for values follow the
        ' same ends-with rule.
        If Not IsSameFormula(work.Formula, answer.Formula) Then Return False
        If Not IsSameNumberingCache(work.NumberingCache, answer.NumberingCache) Then Return False

        Return True
    End Function

    Private Function IsSameNumberingCache(work As C.NumberingCache, answer As C.NumberingCache) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False
        If Not IsSameFormatCode(work.FormatCode, answer.FormatCode) Then Return False
        If Not IsSamePointCount(work.PointCount, answer.PointCount) Then Return False
        If work.Points.Count <> answer.Points.Count Then Return False

        For index As Integer = 0 To work.Points.Count - 1
            If Not IsSameNumericPoint(work.Points(index), answer.Points(index)) Then Return False
        Next

        Return True
    End Function


    Private Function IsSameNumericPoint(work As C.NumericPoint, answer As C.NumericPoint) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False
        If work.Index <> answer.Index Then Return False
        If Not IsSameNumericValue(work.NumericValue, answer.NumericValue) Then Return False

        Return True
    End Function

    Private Function IsSameFormatCode(work As C.FormatCode, answer As C.FormatCode) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then Return True
        If IsExistEither(work, answer) Then Return False
        If Not work.Text.Equals(answer.Text) Then Return False

        Return True
    End Function

#End Region

End Class
