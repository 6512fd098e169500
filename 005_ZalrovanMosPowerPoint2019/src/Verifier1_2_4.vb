' Checks the SmartArt on the titled slide in two stages. First, the base class compares the
' diagram property sets of the work and answer slides. Then the diagram drawings reached from the
' first graphic frame on each slide are compared. The drawings must have the same number of
' shapes, with equal inner text at each position.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier1_2_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "オンライントレードを使ってみよう"

    Protected Overrides Function VerifyInner() As Boolean
        Dim WorkSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If WorkSlide Is Nothing Then Return False
        Dim AnswerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'PropertySetオブジェクトを取得
        Dim WorkPropertySet As Diagram.PropertySet = GetDiagramPropertySet(WorkSlide)
        If WorkPropertySet Is Nothing Then Return False
        Dim AnswerPropertySet As Diagram.PropertySet = GetDiagramPropertySet(AnswerSlide)

        '期待通りの属性値で作成されたSmartArtグラフィックが
        'スライドに挿入されているかを確認します。
        'SmartArtグラフィックは、ユーザーが自由にカスタマイズできる為、
        '図形構造まで再現することが難しくなります。
        '本項目ではSmartArt自体の不正解を1点として採点します。
        If Not IsSamePropertySet(WorkPropertySet, AnswerPropertySet) Then Return False

        'GraphicFrameオブジェクトを取得
        Dim WorkGraphicFrame As GraphicFrame = WorkSlide.GraphicFrames.FirstOrDefault
        ' Only the first graphic frame is examined, so when a slide has several frames their order
        ' decides which one is graded.
        If WorkGraphicFrame Is Nothing Then Return False
        Dim AnswerGraphicFrame As GraphicFrame = AnswerSlide.GraphicFrames.FirstOrDefault

        ' オブジェクトを取得
        Dim WorkDrawing As Drawing.Drawing =
            GetRelationshipIdsDrawing(WorkGraphicFrame)

        If WorkDrawing Is Nothing Then Return False

        Dim AnswerDrawing As Drawing.Drawing =
            GetRelationshipIdsDrawing(AnswerGraphicFrame)

        '各ShapeのInnerText（テキスト）を比較
        If Not WorkDrawing.ShapeTree.Shapes.Count = AnswerDrawing.ShapeTree.Shapes.Count Then Return False
        ' Shapes are matched by index, so the same texts in a different order fail. For example,
        ' A,B against B,A fails at index 0.
        For index As Integer = 0 To AnswerDrawing.ShapeTree.Shapes.Count - 1
            If Not AnswerDrawing.ShapeTree.Shapes(index).InnerText.Equals(WorkDrawing.ShapeTree.Shapes(index).InnerText) Then Return False
        Next

        Return True

    End Function
    ''' <summary>
    ''' Follows Graphic, then GraphicData, then the relationship ids to reach the diagram's drawing.
    ''' Each step is read directly, with nothing checked in between.
    ''' </summary>
    Private Function GetRelationshipIdsDrawing(ByVal GraphicFrame As GraphicFrame) As Drawing.Drawing
        Dim WorkGraphic As Drawing.Graphic = GraphicFrame.Graphic
        Dim WorkGraphicData As Drawing.GraphicData = WorkGraphic.GraphicData
        Dim WorkRelationshipIds As Diagram.RelationshipIds = WorkGraphicData.RelationshipIds

        Return WorkRelationshipIds.Drawing
    End Function
End Class
