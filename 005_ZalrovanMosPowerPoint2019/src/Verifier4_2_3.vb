Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
'''4.2.3
'''「新規入会人数」のスライドにあるグラフのマーカーのオプションをデータ系列の値の位置から延長線の位置に変更して下さい。
'''</summary>
Public Class Verifier4_2_3
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Title text used to find the same slide in both the work and the answer presentations.
    ''' </summary>
    Const MeanTitleText As String = "新規入会人数"

    ''' <summary>
    ''' Compares the line chart on the titled slide with the answer in a fixed order: frame count, a
    ''' line chart present in the work file, grouping, series count, then the marker symbol of each
    ''' series pair. The first mismatch returns False.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        ' A missing slide in the work presentation fails the check at once. The answer slide is
        ' read without this guard.
        Dim workSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' Only the first graphic frame on each slide is read, so the frame counts must agree
        ' first.
        If workSlide.GraphicFrames.Count <> answerSlide.GraphicFrames.Count Then
            Return False
        End If

        ' Both chart parts are reached through the first graphic frame, so the chart that is
        ' checked is whichever frame comes first on each slide.
        Dim workChartPart As OpenXml.Packaging.ChartPart = workSlide.GraphicFrames.FirstOrDefault.Graphic.GraphicData.Chart.ChartPart
        Dim answerChartPart As OpenXml.Packaging.ChartPart = answerSlide.GraphicFrames.FirstOrDefault.Graphic.GraphicData.Chart.ChartPart

        'マーカーの定義がある折れ線グラフであることをチェック
        If workChartPart.Chart.PlotArea.LineChart Is Nothing Then
            Return False
        End If

        ' 折線・棒グラフの[ﾀｲﾌﾟ]が一致する必要なし

        '[ｸﾞﾙｰﾌﾟ化]が一致している必要あり
        If workChartPart.Chart.PlotArea.LineChart.Grouping.Value <> answerChartPart.Chart.PlotArea.LineChart.Grouping.Value Then
            ' Grouping is compared by value; for example, a standard chart against a stacked one
            ' gives False.
            Return False
        End If

        ' [要素の順番]が一致している必要なし

        'グラフ全体の要素数が一致している必要あり
        If workChartPart.Chart.PlotArea.LineChart.LineChartSeries.Count <> answerChartPart.Chart.PlotArea.LineChart.LineChartSeries.Count Then
            ' Because the counts are equal, the loop below can index both series lists with the
            ' same i.
            Return False
        End If

        Dim workDataSeries As Charts.LineChartSeries
        Dim answerDataSeries As Charts.LineChartSeries

        'グラフ全体の要素数が一致しているので、回数を合わせる
        For i As Integer = 0 To workChartPart.Chart.PlotArea.LineChart.LineChartSeries.Count - 1
            ' Series are paired by position, not by name: index 0 of the work chart is compared
            ' with index 0 of the answer chart.
            workDataSeries = workChartPart.Chart.PlotArea.LineChart.LineChartSeries(i)
            answerDataSeries = answerChartPart.Chart.PlotArea.LineChart.LineChartSeries(i)

            ' If both entries at an index are Nothing, the method returns True at once and skips
            ' the remaining series.
            If (workDataSeries Is Nothing Xor answerDataSeries Is Nothing) Then
                'データ系列の定義がある、ない、が一方だけならば、失敗
                Return False
            ElseIf workDataSeries Is Nothing AndAlso answerDataSeries Is Nothing Then
                'データ系列の定義がどちらにもないときは成功
                Return True
            End If

            '比較１　マーカー設定：[ｽﾀｲﾙ]が一致している必要あり
            If workDataSeries.Marker.Symbol.Val <> answerDataSeries.Marker.Symbol.Val Then
                ' Only the marker symbol is compared. Marker size and fill are not read here.
                Return False
            End If

        Next

        ' Reached when every series pair has a matching symbol, or when there are no series at
        ' all, since a count of 0 makes the loop run from 0 to -1 and skip its body.
        Return True

    End Function

End Class
