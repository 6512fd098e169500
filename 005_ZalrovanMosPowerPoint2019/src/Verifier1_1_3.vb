Imports Zalrovan.Mos.Mos2016
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports Zalrovan.Mos.Mos2016.Core.Excel16Wrapper.String
Imports DocumentFormat.OpenXml

''' <summary>
''' Checks that a learner's presentation matches an answer presentation on a chart data table.
''' VerifyInner finds the slide with the expected title in both documents, requires equal
''' graphic-frame counts, takes the chart in the first frame of each, and passes their first
''' DataTable elements to IsSameDataTable. IsSameDataTable compares the horizontal-border,
''' vertical-border, outline-border and legend-key flags in that order. The first failed check
''' returns False; True means every check passed.
''' </summary>
Public Class Verifier1_1_3
    Inherits Core.AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Title used to locate the slide in both the work and answer documents.
    ''' </summary>
    Private Const MeanTitleText As String = "人気の観光スポットBest5"

    ''' <summary>
    ''' 成果物プレゼンテーションの検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean
        'タイトルテキストが"人気の観光スポットBest5"の最初のスライドを取得する
        Dim workSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        ' Without the titled slide in the work document there is nothing to compare, so the check
        ' fails.
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'スライドのグラフィックフレームの数を検証
        If Not workSlide.GraphicFrames.Count = answerSlide.GraphicFrames.Count Then
            ' A different number of graphic frames fails here, before any chart is read.
            Return False
        End If

        'グラフ:表題のみ表示の条件を検証
        Dim workChartSpace As PowerPoint2016Wrapper.Charts.ChartSpace = workSlide.GraphicFrames.FirstOrDefault.Graphic.GraphicData.Chart
        Dim answerChartSpace As PowerPoint2016Wrapper.Charts.ChartSpace = answerSlide.GraphicFrames.FirstOrDefault.Graphic.GraphicData.Chart
        ' A chart without a data table fails.
        Dim workPlotArea As DataTable = workChartSpace.Source.Descendants(Of DataTable).FirstOrDefault
        If workPlotArea Is Nothing Then
            Return False
        End If
        ' The answer chart must have a data table.
        Dim answerPlotAreatextLists As DataTable = answerChartSpace.Source.Descendants(Of DataTable).FirstOrDefault
        ' The data tables must also match flag by flag.
        If Not Me.IsSameDataTable(workPlotArea, answerPlotAreatextLists) Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' All four data-table flags must match the answer; one difference fails the check.
    ''' </summary>
    Private Function IsSameDataTable(workDataTable As DataTable, answerDataTable As DataTable) As Boolean

        'スライドのグラフ:表題のみ表示を検証
        If Not IsSameVal_OpenXmlSimpleType(Of BooleanValue)(workDataTable.ShowHorizontalBorder.Val, answerDataTable.ShowHorizontalBorder.Val, Nothing) Then
            ' Flags are compared by their Val values.
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of BooleanValue)(workDataTable.ShowVerticalBorder.Val, answerDataTable.ShowVerticalBorder.Val, Nothing) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of BooleanValue)(workDataTable.ShowOutlineBorder.Val, answerDataTable.ShowOutlineBorder.Val, Nothing) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(Of BooleanValue)(workDataTable.ShowKeys.Val, answerDataTable.ShowKeys.Val, Nothing) Then
            Return False
        End If

        ' Reached only when all four flags matched.
        Return True
    End Function

End Class
