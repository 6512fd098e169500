' Compares the SmartArt on the slide with the target title in the working presentation against the
' same slide in the answer presentation. The first graphic frame on each slide leads, through the
' wrapper's relationship IDs, to the diagram data model and its list of points. The Document point
' must carry the same layout type and layout category IDs on both sides. Every point is then
' paired by index and must agree in type, in layout IDs, and in the text of each run, in order. A
' missing element on the working side or any mismatch returns False.
Imports DocumentFormat.OpenXml
Imports Drawing = DocumentFormat.OpenXml.Drawing
Imports DiagramW = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports DiagramOXS = DocumentFormat.OpenXml.Drawing.Diagrams
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier5_2_4
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 対象スライドのタイトル
    ''' </summary>
    ''' <remarks>
    ''' 開催予定と申し込み手順
    ''' </remarks>
    Private Const MeanSliteTitle As String = "開催予定と申し込み手順"

    Protected Overrides Function VerifyInner() As Boolean
        ' 問題のスライドを取得
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSliteTitle)

        ' Only the working side is guarded here, so a missing slide or frame list ends the check
        ' as failed instead of raising an error.
        If workSlide Is Nothing OrElse workSlide.GraphicFrames Is Nothing Then Return False

        ' スマートアートの判定
        ' 1.まず対象のスマートアート図形を取得
        Dim workGraphicFrame As GraphicFrame = workSlide.GraphicFrames.FirstOrDefault

        ' FirstOrDefault limits the check to the first frame on the slide, so the SmartArt must be
        ' the first graphic frame for this check to reach it.
        If workGraphicFrame Is Nothing Then Return False

        Dim answerGraphicFrame As GraphicFrame = answerSlide.GraphicFrames.FirstOrDefault

        '2.次にスマートアートのグラフィック（図形）、グラフィックデータ（図形の構成要素）、図の構成オブジェクトを取得
        Dim workDiagramObj As DiagramW.RelationshipIds = workGraphicFrame.Graphic.GraphicData.RelationshipIds
        Dim answerDiagramObj As DiagramW.RelationshipIds = answerGraphicFrame.Graphic.GraphicData.RelationshipIds

        ' The data model and point list come from the diagram parts that the frame references;
        ' without them no point can be found, so the check fails early.
        If workDiagramObj.DataModel Is Nothing Then Return False
        If workDiagramObj.DataModel.PointList Is Nothing Then Return False

        '3.取得したオブジェクトの中から、すべてのPointを取得し、タイプが「Document（ドキュメント）」であるPointを対象にする
        Dim workPoint As DiagramW.Point = (From p As DiagramW.Point In workDiagramObj.DataModel.PointList
                                           Where p.Type = DiagramOXS.PointValues.Document).FirstOrDefault
        Dim answerPoint As DiagramW.Point = (From p As DiagramW.Point In answerDiagramObj.DataModel.PointList
                                             Where p.Type = DiagramOXS.PointValues.Document).FirstOrDefault

        ' The Document point holds the layout identity of the whole diagram. Comparing its type
        ' and category first rejects a different SmartArt layout before any text is read.
        If workPoint Is Nothing Then Return False
        If workPoint.PropertySet Is Nothing Then Return False
        If Not workPoint.PropertySet.LayoutTypeId.Equals(answerPoint.PropertySet.LayoutTypeId) Then Return False
        If Not workPoint.PropertySet.LayoutCategoryId.Equals(answerPoint.PropertySet.LayoutCategoryId) Then Return False

        '===================================================================================

        ' テキストの内容チェック

        'ポイント数が異なっていればNG
        ' 1.すべてのPointの件数が異なっていればNG
        Dim workNodeList As List(Of DiagramW.Point) = workDiagramObj.DataModel.PointList
        Dim answerNodeList As List(Of DiagramW.Point) = answerDiagramObj.DataModel.PointList

        ' Nodes are compared by position, so the counts must be equal first; an added or removed
        ' node would shift every later pair.
        If workNodeList.Count <> answerNodeList.Count Then Return False

        Dim workNode, answerNode As Drawing.Diagrams.Point
        Dim workTexts, answerTexts As IEnumerable(Of Drawing.Run)
        Dim workTextCount As Integer = 0
        Dim answerTextCount As Integer = 0
        Dim workTextStr As String = String.Empty
        Dim answerTextStr As String = String.Empty
        ' The pairing assumes both point lists are stored in the same order. For example, point 3
        ' of the working list is compared only with point 3 of the answer list.
        For i As Integer = 0 To workNodeList.Count - 1

            '1.小問(2)NOTE:リッチテキスト範囲内で一部のみへの適用について
            '  1.ノードを順次取得し、
            '  2.ノードのタイプとレイアウトの属性を取得
            '  3.これらの値が一致していること

            workNode = workNodeList(i).Source
            answerNode = answerNodeList(i).Source

            ' Each check uses the base helper on the raw Open XML point behind the wrapper, so the
            ' node type and both layout IDs must agree node by node.
            If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of Drawing.Diagrams.PointValues))(workNode.Type, answerNode.Type) Then Return False
            If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(workNode.PropertySet.LayoutCategoryId, answerNode.PropertySet.LayoutCategoryId) Then Return False
            If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(workNode.PropertySet.LayoutTypeId, answerNode.PropertySet.LayoutTypeId) Then Return False

            '2.小問(2)NOTE:リッチテキスト範囲内で一部のみへの適用について
            '  1.ノードからすべてのRun要素のテキスト本文を取得
            '  2.一致していることとする。

            workTexts = workNode.Descendants(Of Drawing.Run)
            answerTexts = answerNode.Descendants(Of Drawing.Run)

            workTextCount = workTexts.Count
            answerTextCount = answerTexts.Count
            If workTextCount <> answerTextCount Then
                Return False
            Else
                ' Only InnerText is compared, with ordinal String.Equals, so run formatting is
                ' ignored but case matters: "abc" against "ABC" fails.
                For j As Integer = 0 To workTextCount - 1
                    workTextStr = workTexts(j).InnerText
                    answerTextStr = answerTexts(j).InnerText

                    If Not workTextStr.Equals(answerTextStr) Then Return False
                Next
            End If

        Next

        ' This line is reached only after every node pair has passed its type, layout and text
        ' checks.
        Return True

    End Function

End Class
