' Checks the chart on the slide found by its title against the same-titled slide of the answer
' document, stopping at the first mismatch. The work slide must exist, both slides must hold the
' same number of graphic frames, the work chart must be a line chart, the chart style ids must
' match, and the first series must use dash markers.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Public Class Verifier1_3_2
    Inherits AbstractPresentationDocumentVerifier

    ' タイトル
    Private Const MeanTitleText As String = "東京と上高地の気温の差"

    ''' <summary>
    ''' 指定されたスライド番号の設定を検証する
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '1.「東京と上高地の気温の差」というタイトルのスライドを選択 
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'グラフの数が異なると
        If workSlide.GraphicFrames.Count <> answerSlide.GraphicFrames.Count Then Return False

        '2.[デザイン]タブ- [バリエーション]グループの詳細表示ボタン - [色]をポイント – [緑] 
        Dim workChartPart = workSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.Chart.ChartPart
        Dim answerChartPart = answerSlide.GraphicFrames.FirstOrDefault().Graphic.GraphicData.Chart.ChartPart
        ' The marker checks further down read LineChart again, so this guard has to come before
        ' them.
        If workChartPart.Chart.PlotArea.LineChart Is Nothing Then Return False

        'ChartStylePartの個数が一緒じゃないと
        If workChartPart.ChartStyleParts.Count <> answerChartPart.ChartStyleParts.Count Then Return False
        Dim workChartStylePart = workChartPart.ChartStyleParts.FirstOrDefault()
        Dim answerChartStylePart = answerChartPart.ChartStyleParts.FirstOrDefault()
        'スタイルIDが異なると
        If workChartStylePart.ChartStyle.Id <> answerChartStylePart.ChartStyle.Id Then Return False

        '3.[デザイン]タブ - [バリエーション]グループの詳細表示ボタン - [スタイル] をポイント - [スタイル7]
        Dim workSeries = workChartPart.Chart.PlotArea.LineChart.LineChartSeries.FirstOrDefault()
        If workSeries Is Nothing Then Return False
        If workSeries.Marker Is Nothing Then Return False
        If workSeries.Marker.Symbol Is Nothing Then Return False
        'マーカーの種類が「ダッシュ」でないと
        If workSeries.Marker.Symbol.Val <> DocumentFormat.OpenXml.Drawing.Charts.MarkerStyleValues.Dash Then Return False

        Return True

    End Function


End Class
