' Checks a chart task by comparing the work presentation with the answer presentation. Both files
' are searched for the slide with the title constant. The slides must have the same shape and
' graphic-frame counts, and the work chart must be a 3D area chart. Chart style, grouping and each
' series' name must then match the answer. The private IsSame* functions form a chain that walks
' the series-name tree one level per function: reference, formula, cache, points, values. Each
' level treats both-Nothing as equal, sends other pairs through IsExistEither, and returns False
' on the first difference.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts

Public Class Verifier5_5_1
    Inherits AbstractPresentationDocumentVerifier
    ''' <summary>
    ''' Both documents are searched by this title, not by slide index.
    ''' </summary>
    Const MeanTitleText As String = "参考：中古マンションデータ"

    ''' <summary>
    ''' Runs the checks in order and returns True only if every one passes. The 3D check on the work
    ''' chart comes before the Area3DChart objects are read.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        'スライドが1つあればOK
        'グラフが追加されている
        'グラフのスタイルが適切

        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        ' The work slide is tested for Nothing before any of its members are read.
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' Counts every shape on the slide, so an extra or missing shape fails even when the chart
        ' itself is right.
        If workSlide.ShapeTree.Count <> answerSlide.ShapeTree.Count Then
            Return False
        End If

        If workSlide.GraphicFrames.Count <> answerSlide.GraphicFrames.Count Then
            'グラフの数が違えばNG
            Return False
        End If

        '指定されたグラフ個所から全てのChartPart
        Dim workGraphicFrame As GraphicFrame = workSlide.GraphicFrames.FirstOrDefault
        ' Only the first graphic frame of each slide is compared. With equal counts, any later
        ' frames are not inspected.
        Dim workChartPart As ChartPart = workGraphicFrame.Graphic.GraphicData.Chart.ChartPart

        Dim answerGraphicFrame As GraphicFrame = answerSlide.GraphicFrames.FirstOrDefault
        Dim answerChartPart As ChartPart = answerGraphicFrame.Graphic.GraphicData.Chart.ChartPart

        ' Reads only the work chart. A plot area without a 3D area chart element fails here.
        If workChartPart.Chart.PlotArea.Area3DChart Is Nothing Then
            '3Dグラフでなければダメ
            Return False
        End If

        'スタイルの比較
        If workChartPart.ChartStyleParts.FirstOrDefault().ChartStyle.Id _
            <> answerChartPart.ChartStyleParts.FirstOrDefault().ChartStyle.Id Then
            Return False
        End If

        ' The style Id comparison above uses only the first style part of each chart. This check
        ' also requires both charts to have the same number of style parts.
        If workChartPart.ChartStyleParts.Count _
            <> answerChartPart.ChartStyleParts.Count Then
            Return False
        End If

        Dim workArea3DChart = workChartPart.Chart.PlotArea.Area3DChart
        Dim answerArea3DChart = answerChartPart.Chart.PlotArea.Area3DChart

        ' Grouping (standard, stacked or percent stacked) must match the answer, so a stacked
        ' chart against a standard answer fails.
        If IsSameVal_OpenXmlSimpleType(workArea3DChart.Source.Grouping.Val, answerArea3DChart.Source.Grouping.Val, Nothing) = False Then
            Return False
        End If

        'チャート判定
        If workArea3DChart.AreaChartSeries.Count <> answerArea3DChart.AreaChartSeries.Count Then
            Return False
        End If
        ' Series are paired by position, so the same series in another order fails. Only each
        ' series' text is compared, not its values or formatting.
        For ix As Integer = 0 To workArea3DChart.AreaChartSeries.Count - 1
            Dim workAreaChartSeries = workArea3DChart.AreaChartSeries(ix)
            Dim answerAreaChartSeries = answerArea3DChart.AreaChartSeries(ix)

            If IsSameSeriesText(workAreaChartSeries.SeriesText, answerAreaChartSeries.SeriesText) = False Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Compares only the string reference. If both series texts lack one, the next function sees
    ''' two Nothings and returns True.
    ''' </summary>
    Private Function IsSameSeriesText(ByVal work As SeriesText, ByVal answer As SeriesText) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf IsExistEither(Of SeriesText)(work, answer) Then
            Return False
        End If

        If IsSameStringReference(work.StringReference, answer.StringReference) = False Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Both the formula and the cached strings must agree for the reference to match.
    ''' </summary>
    Private Function IsSameStringReference(work As StringReference, answer As StringReference) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf IsExistEither(Of StringReference)(work, answer) Then
            Return False
        End If

        If IsSameFormula(work.Formula, answer.Formula) = False Then
            Return False
        End If

        If IsSameStringCache(work.StringCache, answer.StringCache) = False Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameFormula(work As Formula, answer As Formula) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf IsExistEither(Of Formula)(work, answer) Then
            Return False
        End If

        ' The work formula only has to end with the answer's text. For example, work "Sheet1!$B$1"
        ' against answer "$B$1" passes, but the reverse pair fails.
        If work.Text.EndsWith(answer.Text) = False Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameStringCache(work As StringCache, answer As StringCache) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf IsExistEither(Of StringCache)(work, answer) Then
            Return False
        End If

        ' First compares the declared point count, then the actual number of point elements.
        ' Points are then matched one by one by position.
        If IsSamePointCount(work.PointCount, answer.PointCount) = False Then
            Return False
        End If
        If work.Points.Count <> answer.Points.Count Then
            Return False
        End If
        For ix As Integer = 0 To work.Points.Count - 1
            If IsSameStringPoint(work.Points(ix), answer.Points(ix)) = False Then
                Return False
            End If
        Next

        Return True
    End Function

    Private Function IsSamePointCount(work As PointCount, answer As PointCount) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf IsExistEither(Of PointCount)(work, answer) Then
            Return False
        End If

        ' When both counts are present, their values must be equal.
        If work.Value <> answer.Value Then
            Return False
        End If

        Return True
    End Function

    Private Function IsSameStringPoint(work As StringPoint, answer As StringPoint) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf IsExistEither(Of StringPoint)(work, answer) Then
            Return False
        End If

        ' A point matches only when its index is the same and its cached value text matches.
        If work.Index <> answer.Index Then
            Return False
        End If
        If IsSameNumericValue(work.NumericValue, answer.NumericValue) = False Then
            Return False
        End If

        Return True
    End Function
    Private Function IsSameNumericValue(work As NumericValue, answer As NumericValue) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf IsExistEither(Of NumericValue)(work, answer) Then
            Return False
        End If

        ' Shared String.Equals is ordinal and case-sensitive, so "a" and "A" differ.
        If work.Text.Equals(answer.Text) = False Then
            Return False
        End If

        Return True
    End Function

End Class
