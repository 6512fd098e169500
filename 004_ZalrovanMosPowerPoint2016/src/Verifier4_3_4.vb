' Checks a chart on the slide titled MeanTitleText by comparing the work presentation with the
' answer presentation. The work slide must exist and hold no placeholder other than a slide
' number. The two slides must have the same number of extended parts. The first chartEx part on
' each slide is then read as chart XML. It must have no title, the same formula references in
' order and the same series layoutId values in order. The first mismatch returns False.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_3_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "参考資料2＜年代別契約者数＞"
    ''' <summary>
    ''' Relationship type that marks a chartEx part. Only the first extended part of this type on
    ''' each slide is inspected.
    ''' </summary>
    Private Const ChartExRelationShipType As String = "http://schemas.microsoft.com/office/2014/relationships/chartEx"

    ''' <summary>
    ''' グラフを比較します。
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean

        ' スライドタイトル定数から比較対象のスライドを取得
        Dim targetWorkSlid As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If targetWorkSlid Is Nothing Then
            Return False
        End If
        ' Only the work slide is checked for Nothing. The answer slide is expected to carry the
        ' same title.
        Dim targetAnsSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' プレースホルダーの数量が異なれば不正
        Dim workPlaceholders = targetWorkSlid.ShapeTree.Where(
            Function(s) s.PlaceHolderType <> Shape.NotPlaceholder AndAlso s.PlaceHolderType <> Nothing AndAlso Not s.PlaceHolderType = DocumentFormat.OpenXml.Presentation.PlaceholderValues.SlideNumber)
        ' Any remaining placeholder fails, such as an unfilled content placeholder. A slide-number
        ' placeholder is allowed.
        If workPlaceholders.Count <> 0 Then
            Return False
        End If

        ' グラフの数量が異なれば不正
        Dim workExtendedParts = targetWorkSlid.ExtendedParts
        Dim ansExtendedParts = targetAnsSlide.ExtendedParts
        If workExtendedParts.Count <> ansExtendedParts.Count Then
            Return False
        End If

        ' タイトルが存在するか確認
        Dim workChartPart = workExtendedParts.FirstOrDefault(Function(p) ChartExRelationShipType.Equals(p.RelationshipType))
        Dim ansChartPart = ansExtendedParts.FirstOrDefault(Function(p) ChartExRelationShipType.Equals(p.RelationshipType))

        Dim workTitleNodeList = GetXmlNodeListByTagName(workChartPart, "cx:title")
        ' A cx:title element in the work chart fails on its own. The answer chart is not consulted
        ' for this check.
        If workTitleNodeList.Count <> 0 Then
            ' タイトルが追加されている
            Return False
        End If

        ' 数式の参照先を比較
        Dim workFullNodeList = GetXmlNodeListByTagName(workChartPart, "cx:f")
        Dim ansFullNodeList = GetXmlNodeListByTagName(ansChartPart, "cx:f")
        If workFullNodeList.Count <> ansFullNodeList.Count Then
            Return False
        End If
        ' Formulas are paired by document order, so the same references in a different order fail.
        For i As Integer = 0 To workFullNodeList.Count - 1
            If Not String.Equals(workFullNodeList(i).InnerText, ansFullNodeList(i).InnerText) Then
                Return False
            End If
        Next

        ' グラフの種類を比較
        Dim workSeriesNodeList = GetXmlNodeListByTagName(workChartPart, "cx:series")
        Dim ansSeriesNodeList = GetXmlNodeListByTagName(ansChartPart, "cx:series")
        If workSeriesNodeList.Count <> ansSeriesNodeList.Count Then
            Return False
        End If
        ' Series are paired by position, and their layoutId strings must match exactly, case
        ' included.
        For i As Integer = 0 To workSeriesNodeList.Count - 1
            If Not String.Equals(workSeriesNodeList(i).Attributes.GetNamedItem("layoutId").Value,
                                 ansSeriesNodeList(i).Attributes.GetNamedItem("layoutId").Value) Then
                Return False
            End If
        Next

        Return True
    End Function
End Class
