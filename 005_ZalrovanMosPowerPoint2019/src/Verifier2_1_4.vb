' Checks a learner's chart on one titled slide against the same slide in the answer presentation
' and returns True only when no difference is found. VerifyInner finds both slides by the title
' constant and compares their graphic-frame counts. It then takes the chart in the last frame on
' each side and compares the style id, the bar direction and the series count, and it requires the
' work chart to have no title element. Each series pair is then passed to a chain of overloaded
' IsSame helpers that descend to formulas, caches, point counts and the text of each point. Every
' helper treats two Nothing values as equal, fails when IsExistEither reports true, and otherwise
' compares children until the first mismatch.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts

Public Class Verifier2_1_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "ジビエの特徴"

    ''' <summary>
    ''' Returns False at the first difference and True only after every series has passed. If the
    ''' work slide is missing, the check fails at once. The answer slide is looked up with the same
    ''' title.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        Dim answerSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If workSlide Is Nothing Then
            Return False
        End If

        ' 図表([1つめの図表(グラフ)]/[グラフ挿入]内と推定)の数が一致しているか.
        If workSlide.GraphicFrames.Count <> answerSlide.GraphicFrames.Count Then
            Return False
        End If

        ' 最後のグラフを評価.
        Dim workChartSpace As ChartSpace = workSlide.GraphicFrames.LastOrDefault().Graphic.GraphicData.Chart
        Dim answerChartSpace As ChartSpace = answerSlide.GraphicFrames.LastOrDefault().Graphic.GraphicData.Chart
        Dim workChartPart As OpenXml.Packaging.ChartPart = workChartSpace.ChartPart
        Dim answerChartPart As OpenXml.Packaging.ChartPart = answerChartSpace.ChartPart

        ' スタイルが一致しているか.
        If workChartPart.ChartStyleParts.FirstOrDefault().ChartStyle.Id <> answerChartPart.ChartStyleParts.FirstOrDefault().ChartStyle.Id Then
            Return False
        End If

        ' BarDirection is the Open XML element that separates column charts from horizontal bar
        ' charts, so a matching series count with a different orientation still fails below.
        Dim workBarChart As BarChart = workChartPart.Chart.PlotArea.BarChart
        Dim answerBarChart As BarChart = answerChartPart.Chart.PlotArea.BarChart

        ' [グラフの種類]が一致しているか.
        If Not IsSameVal_OpenXmlLeafElement(workBarChart.Source.BarDirection, answerBarChart.Source.BarDirection) Then
            Return False
        End If

        ' [集合縦棒グラフ]の数が一致しているか.
        If workBarChart.BarChartSeries.Count() <> answerBarChart.BarChartSeries.Count() Then
            Return False
        End If

        ' ユーザーが作成した[グラフタイトル]の存在有無.
        Dim workTitle As DocumentFormat.OpenXml.Drawing.Charts.Title = workChartPart.Chart.Source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.Title)().FirstOrDefault()
        If workTitle IsNot Nothing Then
            Return False
        End If

        Dim workBarChartSeries As BarChartSeries = Nothing
        Dim answerBarChartSeries As BarChartSeries = Nothing
        ' Series are paired by index. This is safe because the counts were checked above. If there
        ' are no series, the loop is skipped and the method returns True.
        For i As Integer = 0 To workBarChart.BarChartSeries.Count() - 1

            workBarChartSeries = workBarChart.BarChartSeries(i)
            answerBarChartSeries = answerBarChart.BarChartSeries(i)

            ' 系列値([凡例名])が一致しているか.
            If Not IsSameSeriesText(workBarChartSeries.SeriesText, answerBarChartSeries.SeriesText) Then
                Return False
            End If

            ' 項目軸ラベル([項目名])が一致しているか.
            If Not IsSameCategoryAxisData(workBarChartSeries.CategoryAxisData, answerBarChartSeries.CategoryAxisData) Then
                Return False
            End If

            ' 対応する項目軸ラベルに紐づく[セル]の値が一致しているか.
            If Not IsSameValues(workBarChartSeries.Values, answerBarChartSeries.Values) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' The series name is compared only through its StringReference, which covers the formula and
    ''' the cached strings.
    ''' </summary>
    Private Overloads Function IsSameSeriesText(work As SeriesText, answer As SeriesText) As Boolean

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
    ''' Category labels are compared only through their StringReference. When both sides lack one,
    ''' they count as equal.
    ''' </summary>
    Private Overloads Function IsSameCategoryAxisData(work As CategoryAxisData, answer As CategoryAxisData) As Boolean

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
    ''' Series values are compared through their NumberReference: the formula, then the numbering
    ''' cache.
    ''' </summary>
    Private Overloads Function IsSameValues(work As Values, answer As Values) As Boolean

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
    ''' Both the formula and the cached strings must match. The formula is checked first, so a range
    ''' mismatch fails before the cache is read.
    ''' </summary>
    Private Overloads Function IsSameStringReference(work As StringReference, answer As StringReference) As Boolean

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

    Private Overloads Function IsSameFormula(work As Formula, answer As Formula) As Boolean

        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If
        If IsExistEither(work, answer) Then
            Return False
        End If
        ' The work formula passes when it ends with the answer text. For example, an answer of
        ' "$A$2:$A$5" accepts a work formula of "Sheet1!$A$2:$A$5".
        If Not work.Text.EndsWith(answer.Text) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' The declared point count is compared first, then the real number of point elements, then
    ''' each point in order.
    ''' </summary>
    Private Overloads Function IsSameStringCache(work As StringCache, answer As StringCache) As Boolean

        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If
        If IsExistEither(work, answer) Then
            Return False
        End If

        If Not IsSamePointCount(work.PointCount, answer.PointCount) Then
            Return False
        End If
        ' This equal count is what lets the loop below index answer.Points with the same i.
        If Not work.Points.Count() = answer.Points.Count() Then
            Return False
        End If

        For i As Integer = 0 To work.Points.Count() - 1
            If Not IsSameStringPoint(work.Points(i), answer.Points(i)) Then
                Return False
            End If
        Next

        Return True
    End Function

    Private Overloads Function IsSamePointCount(work As PointCount, answer As PointCount) As Boolean

        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If
        If IsExistEither(work, answer) Then
            Return False
        End If
        If Not work.Value = answer.Value Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' A string point matches only when its Index and its value text both match. Points are paired
    ''' by position, so the same indexes in a different order fail.
    ''' </summary>
    Private Overloads Function IsSameStringPoint(work As StringPoint, answer As StringPoint) As Boolean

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

    Private Overloads Function IsSameNumericValue(work As NumericValue, answer As NumericValue) As Boolean

        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If
        If IsExistEither(work, answer) Then
            Return False
        End If
        ' String.Equals is an exact ordinal comparison. For example, "10" and "10.0" are different
        ' values here.
        If Not work.Text.Equals(answer.Text) Then
            Return False
        End If

        Return True
    End Function

    Private Overloads Function IsSameNumberReference(work As NumberReference, answer As NumberReference) As Boolean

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
    ''' The order is format code, then declared point count, then the number of points, then each
    ''' numeric point by position.
    ''' </summary>
    Private Overloads Function IsSameNumberingCache(work As NumberingCache, answer As NumberingCache) As Boolean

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

        If Not work.Points.Count() = answer.Points.Count() Then
            Return False
        End If
        For i As Integer = 0 To work.Points.Count() - 1
            If Not IsSameNumericPoint(work.Points(i), answer.Points(i)) Then
                Return False
            End If
        Next

        Return True
    End Function

    Private Overloads Function IsSameFormatCode(work As FormatCode, answer As FormatCode) As Boolean

        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If
        If IsExistEither(work, answer) Then
            Return False
        End If
        ' The format code text must match exactly. For example, "General" and "0" differ even if
        ' they display the same numbers.
        If Not work.Text.Equals(answer.Text) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' This follows the same rule as string points: index and value text must both match.
    ''' </summary>
    Private Overloads Function IsSameNumericPoint(work As NumericPoint, answer As NumericPoint) As Boolean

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
End Class
