' Verifies the chart on a titled slide against the answer presentation: the chart title text,
' whether a legend is shown and where, and how every value axis shows gridlines and tick marks.
' The first graphic frame on each slide is taken as the chart. Title and legend are compared with
' the answer, while the axis rules are fixed in the code and the answer's axes are not read. The
' first failing rule returns False.
Imports Zalrovan.Mos.Mos2016.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports System.Linq

Public Class Verifier5_1_2
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Slide title used to locate the chart slide in both documents.
    ''' </summary>
    Private Const MeanSliteTitle As String = "持続時間（目安）"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As PowerPoint2016Wrapper.Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)
        ' The learner's slide must exist and hold at least one graphic frame; only the first frame
        ' is treated as the chart.
        If workSlide Is Nothing OrElse workSlide.GraphicFrames.FirstOrDefault Is Nothing Then
            Return False
        End If
        Dim answerSlide As PowerPoint2016Wrapper.Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSliteTitle)
        Dim workChart As PowerPoint2016Wrapper.Charts.ChartSpace = workSlide.GraphicFrames.FirstOrDefault.Graphic.GraphicData.Chart
        Dim answerChart As PowerPoint2016Wrapper.Charts.ChartSpace = answerSlide.GraphicFrames.FirstOrDefault.Graphic.GraphicData.Chart

        ' The learner's chart must have a title. Its InnerText is compared with String.Equals,
        ' which is ordinal and case-sensitive, so any extra space or different character fails.
        If workChart.ChartPart.Chart.Title Is Nothing Then
            Return False
        ElseIf workChart.ChartPart.Chart.Title.InnerText.Equals(answerChart.ChartPart.Chart.Title.InnerText) = False Then
            Return False
        ElseIf workChart.ChartPart.Chart.Legend Is Nothing Xor answerChart.ChartPart.Chart.Legend Is Nothing Then
            Return False
        ElseIf workChart.ChartPart.Chart.Legend IsNot Nothing AndAlso answerChart.ChartPart.Chart.Legend IsNot Nothing AndAlso _
        workChart.ChartPart.Chart.Legend.LegendPosition.Value <> answerChart.ChartPart.Chart.Legend.LegendPosition.Value Then
            Return False
        ElseIf workChart.Source.Elements(Of MajorGridlines) Is Nothing Then
            Return False
        Else
            ' The value axes are read from the plot area of the learner's chart only.
            Dim wVAxis As IEnumerable(Of ValueAxis) = workChart.ChartPart.Chart.PlotArea.Source.Elements(Of ValueAxis)
            If wVAxis Is Nothing Then
                Return False
            Else
                ' Every value axis must show major gridlines, no major tick marks, no minor
                ' gridlines and no minor tick marks. For example, an axis with major gridlines but
                ' an outside major tick mark returns False.
                For index As Integer = 0 To wVAxis.Count - 1
                    If wVAxis(index).MajorGridlines Is Nothing Then
                        Return False
                    ElseIf wVAxis(index).MajorTickMark.Val.Value.Equals(TickMarkValues.None) = False Then
                        Return False
                    ElseIf wVAxis(index).MinorGridlines IsNot Nothing Then
                        Return False
                    ElseIf wVAxis(index).MinorTickMark.Val.Value.Equals(TickMarkValues.None) = False Then
                        Return False
                    End If
                Next
                ' Also returned when the plot area has no value axis, because the loop then runs
                ' zero times.
                Return True
            End If
        End If
    End Function

End Class
