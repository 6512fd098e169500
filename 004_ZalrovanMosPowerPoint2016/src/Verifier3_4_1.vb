' Compares the work presentation with the answer presentation on two slides found by title. On the
' first slide, the diagram data model of the first graphic frame is walked point by point
' alongside the answer's. The point counts must be equal, each point must have the same number of
' runs, no run may be flagged as a spelling error, and the run text must be identical. On the
' second slide, the named text box must carry the answer's text and be the target of some
' animation in the slide's timing. Any missing element on the work side, or any mismatch, returns
' False at once.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Diagram = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports DocA = DocumentFormat.OpenXml.Drawing
Imports DocAD = DocumentFormat.OpenXml.Drawing.Diagrams

Public Class Verifier3_4_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlide5Title As String = "ことわざとは" '5
    Private Const MeanSlide7Title As String = "雨降って地固まる" '7

    Private Const Slide7ShapeName As String = "テキスト ボックス 7"

    Protected Overrides Function VerifyInner() As Boolean
        ' 引き取り手順3： スライド5内のスマートアート グラフィック図形内のテキストが、回答ファイルと一致していることを確認
        Dim wSlide = Me.WorkDocument.Slides.GetBySlideTitle(MeanSlide5Title)
        If wSlide Is Nothing Then Return False
        Dim aSlide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanSlide5Title)

        Dim wGrf = wSlide.GraphicFrames.FirstOrDefault
        If wGrf Is Nothing Then Return False
        Dim aGrf = aSlide.GraphicFrames.FirstOrDefault

        Dim wGr = wGrf.Graphic
        Dim aGr = aGrf.Graphic

        Dim wGrD = wGr.GraphicData
        Dim aGrD = aGr.GraphicData

        Dim wRelIds As Diagram.RelationshipIds = wGrD.RelationshipIds
        Dim aRelIds As Diagram.RelationshipIds = aGrD.RelationshipIds

        ' Without a data model there are no points to pair, so the work file fails here instead of
        ' throwing on the point list below.
        If wRelIds.DataModel Is Nothing OrElse wRelIds.DataModel.PointList Is Nothing Then Return False
        Dim wPoints = wRelIds.DataModel.PointList

        ' A point of type Document with a property set must exist; it only gates the check and is
        ' never compared with the answer.
        Dim wfirstPoint = wPoints.Where(Function(p) p.Type = DocAD.PointValues.Document).FirstOrDefault
        If wfirstPoint Is Nothing Then Return False

        If wfirstPoint.PropertySet Is Nothing Then Return False

        Dim wPointList = wRelIds.DataModel.PointList
        Dim aPointList = aRelIds.DataModel.PointList
        If Not wPointList.Count = aPointList.Count Then Return False

        '対象TextBoxの要素追加確認
        For i = 0 To wPointList.Count - 1
            Dim w = wPointList(i).Source
            Dim ans = aPointList(i).Source

            'テキスト確認
            Dim workRuns = w.Descendants(Of DocA.Run)()
            Dim answerRuns = ans.Descendants(Of DocA.Run)()

            Dim workRunCount = workRuns.Count
            Dim answerRunCount = answerRuns.Count

            If Not workRunCount = answerRunCount Then Return False
            For j = 0 To workRunCount - 1

                '書式設定が一致する想定
                Dim workRun = workRuns(j)
                Dim answerRun = answerRuns(j)

                'スペルチェック
                Dim workRunProperties = workRun.Descendants(Of DocA.RunProperties)()
                ' Only the work run is tested, and only a SpellingError attribute that is present
                ' and true counts as an error.
                If workRunProperties.FirstOrDefault(Function(rp) rp.SpellingError IsNot Nothing AndAlso rp.SpellingError.Value) IsNot Nothing Then Return False

                Dim workText = workRun.InnerText
                Dim answerText = answerRun.InnerText
                If Not workText.Equals(answerText) Then Return False
            Next
        Next

        ' 引き取り手順5： スライド7内の図形「テキスト ボックス 7」というテキストがアニメーション再生されることを確認
        Dim s7W = Me.WorkDocument.Slides.GetBySlideTitle(MeanSlide7Title)
        If s7W Is Nothing Then Return False

        Dim s7A = Me.AnswerDocument.Slides.GetBySlideTitle(MeanSlide7Title)
        Dim tb7W = s7W.ShapeTree.GetShapeByName(Slide7ShapeName)
        If tb7W Is Nothing Then Return False

        Dim tb7A = s7A.ShapeTree.GetShapeByName(Slide7ShapeName)
        ' The text is compared exactly with the answer's box of the same name before the timing
        ' tree is searched for a ShapeTarget whose shape id equals this box's AnimationId.
        If Not tb7W.Text.Equals(tb7A.Text) Then Return False

        ' The text box is the target of an animation on its slide.
        If s7W.Timing Is Nothing OrElse s7W.Timing.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget)().FirstOrDefault(Function(st) st.ShapeId.HasValue AndAlso st.ShapeId.Value.Equals(tb7W.AnimationId)) Is Nothing Then Return False

        Return True
    End Function
End Class
