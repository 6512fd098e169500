' Compares the legend of the first chart on one titled slide between the worked and answer
' documents. VerifyInner finds the slide in each document by title and walks from the work slide's
' first graphic frame down to its chart and legend. Any missing link fails the check. It then
' passes both legends to IsSameLegend. IsSameLegend requires the same legend position and the same
' font size on the first default run properties found under each legend.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Chrt = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports OxDrawing = DocumentFormat.OpenXml.Drawing

''' <summary>
''' <para>「アンケート：好みのワインは何ですか？」スライドにおいて、</para>
''' <para>円グラフの凡例が非表示になっている</para>
''' <para>凡例の位置を図形の上、フォントサイズを20として設定する</para>
''' </summary>
Public Class Verifier5_3_4
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Title used to find the slide in both the worked and answer documents.
    ''' </summary>
    Private Const MeanTitleText As String = "アンケート：好みのワインは何ですか？"

    Protected Overrides Function VerifyInner() As Boolean

        Dim oWorkSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If oWorkSlide Is Nothing Then
            Return False
        End If
        Dim oAnsSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        Dim oWorkGraphicFrame As GraphicFrame = oWorkSlide.GraphicFrames.FirstOrDefault

        If oWorkGraphicFrame Is Nothing Then
            Return False
        End If

        Dim oAnsGraphicFrame As GraphicFrame = oAnsSlide.GraphicFrames.FirstOrDefault

        If oWorkGraphicFrame.Graphic Is Nothing Then
            Return False
        ElseIf oWorkGraphicFrame.Graphic.GraphicData Is Nothing Then
            Return False
        ElseIf oWorkGraphicFrame.Graphic.GraphicData.Chart Is Nothing Then
            Return False
        ElseIf oWorkGraphicFrame.Graphic.GraphicData.Chart.ChartPart Is Nothing Then
            Return False
        ElseIf oWorkGraphicFrame.Graphic.GraphicData.Chart.ChartPart.Chart Is Nothing Then
            Return False
        End If

        ' A work chart without a legend element fails before any comparison is made.
        Dim oWorkLegend As Chrt.Legend = oWorkGraphicFrame.Graphic.GraphicData.Chart.ChartPart.Chart.Legend
        If oWorkLegend Is Nothing Then
            Return False
        End If

        Dim oAnsLegend As Chrt.Legend = oAnsGraphicFrame.Graphic.GraphicData.Chart.ChartPart.Chart.Legend

        If Not Me.IsSameLegend(oWorkLegend, oAnsLegend) Then
            Return False
        End If

        Return True
    End Function



    ''' <summary>
    ''' Position and font size are the only legend properties compared; other legend settings may
    ''' differ.
    ''' </summary>
    Private Function IsSameLegend(workLegend As Chrt.Legend, answerLegend As Chrt.Legend) As Boolean
        If workLegend.LegendPosition Is Nothing Then
            Return False
        ElseIf Not workLegend.LegendPosition.Value = answerLegend.LegendPosition.Value Then
            Return False
        End If

        ' Descendants searches the whole legend subtree, so the first default run properties in
        ' document order supply the font size.
        Dim workDefRunprops As OxDrawing.DefaultRunProperties = workLegend.Source.Descendants(Of OxDrawing.DefaultRunProperties).FirstOrDefault
        If workDefRunprops Is Nothing Then
            Return False
        End If
        Dim ansDefRunprops As OxDrawing.DefaultRunProperties = answerLegend.Source.Descendants(Of OxDrawing.DefaultRunProperties).FirstOrDefault

        If Not IsSameVal_OpenXmlSimpleType(workDefRunprops.FontSize, ansDefRunprops.FontSize, Nothing) Then
            Return False
        End If

        Return True
    End Function

End Class
