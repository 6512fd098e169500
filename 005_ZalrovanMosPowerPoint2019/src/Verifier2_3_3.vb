' Checks that the slide with the title MeanSliteTitle in the work document holds a SmartArt of the
' expected process layout, then compares its diagram data point by point with the same slide in
' the answer document. The check follows one chain on each side: slide, first graphic frame,
' graphic data, relationship ids, then the data model's point list. The point of type Document
' supplies the layout type and category ids. After that, every point pair is compared on type,
' layout ids and the text of each run. The first mismatch returns False.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Diagrams
Imports System
Imports System.Collections.Generic
Imports System.Diagnostics.CodeAnalysis
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Drawing = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Presentation = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Diagram = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram

''' <summary>
'''プレゼンテーションに「プロセス図」のSmartArtを挿入のVerifierクラス
''' </summary>
Public Class Verifier2_3_3
    Inherits AbstractPresentationDocumentVerifier
    ''' <summary>
    ''' The title used to find the slide in both the work and the answer documents.
    ''' </summary>
    Private Const MeanSliteTitle As String = "今後の予定"
    ''' <summary>
    ''' The expected layout type id and, on the next line, its category; both are compared with the
    ''' property set of the Document-type point.
    ''' </summary>
    Private Const LayoutTypeId As String = "urn:microsoft.com/office/officeart/2005/8/layout/hProcess9"
    Private Const LayoutCategoryId As String = "process"

    Protected Overrides Function VerifyInner() As Boolean
        ' If the work document has no slide with this title, the task is not done, so verification
        ' fails at once.
        Dim workDocSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)
        If workDocSlide Is Nothing Then
            Return False
        End If
        ' The answer slide with the same title is the reference for every count and text compared
        ' below.
        Dim answerDocSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSliteTitle)

        'スライド上の図形の存在確認
        Dim workGraphicFrame As Presentation.GraphicFrame = workDocSlide.GraphicFrames.FirstOrDefault()
        If workGraphicFrame Is Nothing Then
            Return False
        End If

        ' Only the first graphic frame on each slide is compared; any further frames are ignored.
        Dim answerGraphicFrame As Presentation.GraphicFrame = answerDocSlide.GraphicFrames.FirstOrDefault()

        Dim workGraphic As Drawing.Graphic = workGraphicFrame.Graphic
        Dim answerGraphic As Drawing.Graphic = answerGraphicFrame.Graphic

        'グラフィック上のデータの存在確認
        Dim workGraphicData As Drawing.GraphicData = workGraphic.GraphicData
        Dim answerGraphicData As Drawing.GraphicData = answerGraphic.GraphicData

        'グラフィックデータが参照している永続化DOMのデータへの相対パス情報の存在確認
        Dim workRids As Diagram.RelationshipIds = workGraphicData.RelationshipIds
        Dim answerRids As Diagram.RelationshipIds = answerGraphicData.RelationshipIds

        ' The data model reached through the relationship ids holds the SmartArt's points; without
        ' it there is nothing to check.
        If workRids.DataModel Is Nothing OrElse workRids.DataModel.PointList Is Nothing Then
            Return False
        End If

        Dim workPointList As Diagram.PointList = workRids.DataModel.PointList

        '指定スライドの図の特徴を抽出する上で、基準となる図形の特定
        Dim workPoint As Diagram.Point = workPointList.Where(Function(p) p.Type.Equals(PointValues.Document)).FirstOrDefault()

        If workPoint Is Nothing OrElse workPoint.PropertySet Is Nothing Then
            Return False
        End If

        'SmartArtの種類の確認
        If Not workPoint.PropertySet.LayoutTypeId.Equals(LayoutTypeId) Then
            Return False
        End If

        If Not workPoint.PropertySet.LayoutCategoryId.Equals(LayoutCategoryId) Then
            Return False
        End If

        Dim workDataList As Diagram.PointList = workRids.DataModel.PointList
        Dim answerDataList As Diagram.PointList = answerRids.DataModel.PointList

        'グラフ図形数が同じであることの確認
        If workDataList.Count <> answerDataList.Count Then
            Return False
        End If

        Dim workData As DocumentFormat.OpenXml.Drawing.Diagrams.Point = Nothing
        Dim answerData As DocumentFormat.OpenXml.Drawing.Diagrams.Point = Nothing
        Dim workTexts As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Run) = Nothing
        Dim answerTexts As IEnumerable(Of DocumentFormat.OpenXml.Drawing.Run) = Nothing
        Dim workTextCount As Integer = 0
        Dim answerTextCount As Integer = 0
        Dim workText As String = String.Empty
        Dim answerText As String = String.Empty
        ' Points are paired by position, so they must appear in the same order in both data
        ' models.
        For i As Integer = 0 To workDataList.Count - 1
            workData = workDataList(i).Source
            answerData = answerDataList(i).Source

            'ポイントのタイプが同じであることの確認
            If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of PointValues))(workData.Type, answerData.Type, Nothing) Then
                Return False
            End If

            'SmartArtのレイアウトのカテゴリID、タイプIDが同じであることの確認
            If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(workData.PropertySet.LayoutCategoryId, answerData.PropertySet.LayoutCategoryId, Nothing) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(Of StringValue)(workData.PropertySet.LayoutTypeId, answerData.PropertySet.LayoutTypeId, Nothing) Then
                Return False
            End If

            'Runの数が同じであることを確認
            workTexts = workData.Descendants(Of DocumentFormat.OpenXml.Drawing.Run)()
            answerTexts = answerData.Descendants(Of DocumentFormat.OpenXml.Drawing.Run)()

            workTextCount = workTexts.Count()
            answerTextCount = answerTexts.Count()
            ' For example, "Step 1" stored as one run in the answer but split into "Step" and " 1"
            ' in the work file fails here, even though the visible text is the same.
            If workTextCount <> answerTextCount Then
                Return False
            End If

            For j As Integer = 0 To workTextCount - 1
                workText = workTexts(j).InnerText
                answerText = answerTexts(j).InnerText
                'それぞれのRunの文字列が一致することの確認
                If Not workText.Equals(answerText) Then
                    Return False
                End If
            Next
        Next

        ' This line is reached only when every point and every run has matched.
        Return True
    End Function
End Class
