' Each class grades one presentation task by overriding VerifyInner, returning False at the first
' mismatch and True only if every check passes. Most classes find one slide by its title text in
' both the work and answer documents through GetBySlideTitle, and give up when the work slide is
' missing. They then compare element counts before walking the elements pairwise by index, so the
' work document must hold matching items in the same order as the answer. The last class reads
' recorded print options instead of document content.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint16Manager

''' <summary>
''' 4.5.1 プレゼンテーションのサイズを「4:3」に変更するが、スライドのサイズ調整はしない。
''' 
''' スライドサイズチェック
''' </summary>
Public Class Verifier4_5_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Slides whose first graphic frame is checked after the size change; a title missing from the
    ''' work document fails the whole check.
    ''' </summary>
    Private ReadOnly CheckSizeSlideTitles As New List(Of String)(New String() {"アジェンダ", "市場分析（２）"})

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSize As DocumentFormat.OpenXml.Presentation.SlideSize = Me.WorkDocument.Document.PresentationPart.Presentation.SlideSize
        Dim answerSize As DocumentFormat.OpenXml.Presentation.SlideSize = Me.AnswerDocument.Document.PresentationPart.Presentation.SlideSize
        ' Width (Cx) and height (Cy) must both match the answer's slide size before any per-slide
        ' placement is looked at.
        If Me.IsSameVal_OpenXmlSimpleType(workSize.Cx, answerSize.Cx, Nothing) = False Then Return False
        If Me.IsSameVal_OpenXmlSimpleType(workSize.Cy, answerSize.Cy, Nothing) = False Then Return False
        'スライドタイトルをキーにオフセットチェックをする
        For Each title As String In CheckSizeSlideTitles
            ' Because of the ?. operator, a missing title makes the whole chain Nothing, and the
            ' next line turns that into a failure.
            Dim shape As PowerPoint2016Wrapper.Presentation.Transform = Me.WorkDocument.Slides.GetBySlideTitle(title)?.GraphicFrames.FirstOrDefault().Transform
            If shape Is Nothing Then Return False
            'オフセットチェック
            If shape.Offset.X < 0L Then Return False
            If shape.Offset.Y < 0L Then Return False
            'サイズチェック
            If shape.Extents.Cx < 0L Then Return False
            If shape.Extents.Cy < 0L Then Return False
        Next
        Return True
    End Function


End Class

''' <summary>
''' Compares the diagram behind the first graphic frame on one titled slide, shape by shape, against
''' the answer.
''' </summary>
Public Class Verifier4_5_2
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanTitleText As String = "アジェンダ"

    Protected Overrides Function VerifyInner() As Boolean
        Dim self As PowerPoint2016Wrapper.Presentation.Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If self Is Nothing Then Return False
        ' The answer slide is looked up with the same title and is used without a null test.
        Dim actual As PowerPoint2016Wrapper.Presentation.Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        '図形の数が違うならその生成が正しくなかったということ
        If self.GraphicFrames.Count <> actual.GraphicFrames.Count Then Return False
        'オブジェクト一覧を確認するためにラップしていない実態を見る
        Dim selfShapeTree As PowerPoint2016Wrapper.Drawing.ShapeTree = _
            self.GraphicFrames.FirstOrDefault().Graphic.GraphicData.RelationshipIds.Drawing.ShapeTree
        ' Both trees come from the first graphic frame only, through its related drawing part, so
        ' any later frames are never compared.
        Dim actualShapeTree As PowerPoint2016Wrapper.Drawing.ShapeTree = _
            actual.GraphicFrames.FirstOrDefault().Graphic.GraphicData.RelationshipIds.Drawing.ShapeTree

        ' Equal counts are needed before pairing, because the loop indexes both lists with the
        ' same i.
        If selfShapeTree.Shapes.Count <> actualShapeTree.Shapes.Count Then Return False
        For i As Integer = 0 To selfShapeTree.Shapes.Count - 1
            '形状の確認
            Dim selfShape As PowerPoint2016Wrapper.OpenXml.Office.Drawing.Shape = selfShapeTree.Shapes(i)
            Dim actualShape As PowerPoint2016Wrapper.OpenXml.Office.Drawing.Shape = actualShapeTree.Shapes(i)
            ' Shapes are paired by position, so the same preset shapes placed in a different order
            ' fail even when the sets match.
            If selfShape.ShapeProperties.PresetGeometry.Preset <> actualShape.ShapeProperties.PresetGeometry.Preset Then Return False
            '文字列存在していれば確認
            If actualShape.TextBody IsNot Nothing Then
                ' Text is compared only when the answer shape has a text body, using
                ' String.Equals, which is ordinal and case-sensitive.
                If String.Equals(selfShape.Text, actualShape.Text) = False Then Return False
            End If
        Next
        Return True
    End Function

End Class

''' <summary>
''' Checks the paragraphs of the first non-title shape on one titled slide: text, indent level,
''' bullet font and auto-numbering type.
''' </summary>
Public Class Verifier4_5_3
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanTitleText As String = "コンセプト"

    Protected Overrides Function VerifyInner() As Boolean
        Dim self As PowerPoint2016Wrapper.Presentation.Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If self Is Nothing Then Return False
        Dim actual As PowerPoint2016Wrapper.Presentation.Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        '図形の数が違うならその生成が正しくなかったということ
        If self.ShapeTree.Count <> actual.ShapeTree.Count Then Return False

        ' The main shape is the first shape in the tree whose placeholder type is not Title, which
        ' can also be a non-placeholder shape.
        Dim selfMainShape As PowerPoint2016Wrapper.Presentation.Shape = self.ShapeTree.FirstOrDefault(Function(s) s.PlaceHolderType <> DocumentFormat.OpenXml.Presentation.PlaceholderValues.Title)
        Dim actualMainShape As PowerPoint2016Wrapper.Presentation.Shape = actual.ShapeTree.FirstOrDefault(Function(s) s.PlaceHolderType <> DocumentFormat.OpenXml.Presentation.PlaceholderValues.Title)
        '段落の数を比較する
        If selfMainShape.TextBody.Paragraphs.Count <> actualMainShape.TextBody.Paragraphs.Count Then Return False
        '段落の数だけ回す
        For i As Integer = 0 To selfMainShape.TextBody.Paragraphs.Count - 1
            '文字列が異なる
            If String.Equals(selfMainShape.TextBody.Paragraphs(i).Text, actualMainShape.TextBody.Paragraphs(i).Text) = False Then Return False
            '段落のプロパティ
            Dim selfParagraphProps As PowerPoint2016Wrapper.Drawing.ParagraphProperties = selfMainShape.TextBody.Paragraphs(i).ParagraphProperties
            Dim actualParagraphProps As PowerPoint2016Wrapper.Drawing.ParagraphProperties = actualMainShape.TextBody.Paragraphs(i).ParagraphProperties
            'プロパティの存在有無で異なっていた場合
            If Me.IsExistEither(selfParagraphProps, actualParagraphProps) Then Return False
            ' Each optional part is checked in two steps: presence through IsExistEither, then its
            ' value only when the answer side has it.
            If actualParagraphProps IsNot Nothing Then
                '存在有無に違いがなく、一方が存在していればチェック
                '段落レベル
                If selfParagraphProps.Level <> actualParagraphProps.Level Then Return False
                'フォント
                If Me.IsExistEither(selfParagraphProps.BulletFont, actualParagraphProps.BulletFont) Then Return False
                ' Typeface strings are compared ordinally, so a case difference in the font name
                ' counts as a mismatch.
                If actualParagraphProps.BulletFont IsNot Nothing Then
                    If String.Equals(selfParagraphProps.BulletFont.Typeface, actualParagraphProps.BulletFont.Typeface) = False Then Return False
                End If
                '自動採番：箇条書き
                If Me.IsExistEither(selfParagraphProps.AutoNumberedBullet, actualParagraphProps.AutoNumberedBullet) Then Return False
                ' Only the numbering scheme Type is compared; other attributes of the
                ' auto-numbered bullet are not read.
                If actualParagraphProps.AutoNumberedBullet IsNot Nothing Then
                    If selfParagraphProps.AutoNumberedBullet.Type <> actualParagraphProps.AutoNumberedBullet.Type Then Return False
                End If
            End If
        Next
        Return True
    End Function

End Class

''' <summary>
''' Checks that the first chart on one titled slide uses the same chart style and color style as the
''' answer.
''' </summary>
Public Class Verifier4_5_4
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanTitleText As String = "市場分析（２）"


    Protected Overrides Function VerifyInner() As Boolean
        Dim self As PowerPoint2016Wrapper.Presentation.Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If self Is Nothing Then Return False
        Dim actual As PowerPoint2016Wrapper.Presentation.Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        '図形の数が違うならその生成が正しくなかったということ
        If self.GraphicFrames.Count <> actual.GraphicFrames.Count Then Return False
        ' The chart comes from the first graphic frame on each slide, so the frame-count check
        ' above is the only check on other frames.
        Dim selfChartSpace As PowerPoint2016Wrapper.Charts.ChartSpace = self.GraphicFrames.FirstOrDefault.Graphic.GraphicData.Chart
        Dim actualChartSpace As PowerPoint2016Wrapper.Charts.ChartSpace = actual.GraphicFrames.FirstOrDefault.Graphic.GraphicData.Chart

        Dim selfChartPart As PowerPoint2016Wrapper.OpenXml.Packaging.ChartPart = selfChartSpace.ChartPart
        Dim actualChartPart As PowerPoint2016Wrapper.OpenXml.Packaging.ChartPart = actualChartSpace.ChartPart
        'チャートスタイルを比較
        If selfChartPart.ChartStyleParts.FirstOrDefault.ChartStyle.Id <> actualChartPart.ChartStyleParts.FirstOrDefault.ChartStyle.Id Then Return False
        '配色スタイルを比較
        Dim selfChartColorStylePart As PowerPoint2016Wrapper.OpenXml.Packaging.ChartColorStylePart = selfChartPart.ChartColorStyleParts.FirstOrDefault
        Dim actualChartColorStylePart As PowerPoint2016Wrapper.OpenXml.Packaging.ChartColorStylePart = actualChartPart.ChartColorStyleParts.FirstOrDefault
        ' Only the first color-style part of each chart is compared, by Id, just as only the first
        ' chart-style part is compared above.
        If selfChartColorStylePart.ColorStyle.Id <> actualChartColorStylePart.ColorStyle.Id Then Return False
        Return True
    End Function

End Class

''' <summary>
''' Checks the comments on one titled slide against the answer.
''' </summary>
Public Class Verifier4_5_5
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanTitleText As String = "市場分析（２）"
    Private Const MeanCommentText As String = "ご確認をお願いします"

    Protected Overrides Function VerifyInner() As Boolean
        Dim self As PowerPoint2016Wrapper.Presentation.Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If self Is Nothing Then Return False
        Dim actual As PowerPoint2016Wrapper.Presentation.Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' A differing count fails, so both an extra comment and a missing comment are caught
        ' before any text is read.
        If self.CommentList.Count <> actual.CommentList.Count Then Return False
        '本来なら複数コメントあるので、回すべきだが簡略化
        Dim selfComment As PowerPoint2016Wrapper.Presentation.Comment = self.CommentList.FirstOrDefault
        Dim actualComment As PowerPoint2016Wrapper.Presentation.Comment = actual.CommentList.FirstOrDefault
        ' Only the first comment's text is compared, ordinally; its author and position are not
        ' read.
        If String.Equals(selfComment.Text.Text, actualComment.Text.Text) = False Then Return False
        Return True
    End Function

End Class

''' <summary>
''' Checks the notes master: shape count, no date-and-time placeholder in the work document, and
''' footer text equal to the answer's.
''' </summary>
Public Class Verifier4_5_6
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        ' Both shape trees come from the notes master's common slide data, not from any individual
        ' notes page.
        Dim self As PowerPoint2016Wrapper.Presentation.ShapeTree = Me.WorkDocument.NotesMaster.CommonSlideData.ShapeTree
        Dim actual As PowerPoint2016Wrapper.Presentation.ShapeTree = Me.AnswerDocument.NotesMaster.CommonSlideData.ShapeTree
        'シェイプの数を比較
        If self.Count <> actual.Count Then Return False
        '日付が異なれば手動でチェック
        If self.GetByPlaceHolderType(DocumentFormat.OpenXml.Presentation.PlaceholderValues.DateAndTime).Count <> 0 Then Return False
        '文字列が異なればNG
        Dim selfDateString As PowerPoint2016Wrapper.Presentation.Shape = self.GetByPlaceHolderType(DocumentFormat.OpenXml.Presentation.PlaceholderValues.Footer).FirstOrDefault
        Dim actualDateString As PowerPoint2016Wrapper.Presentation.Shape = actual.GetByPlaceHolderType(DocumentFormat.OpenXml.Presentation.PlaceholderValues.Footer).FirstOrDefault
        ' Despite the variable names, these hold the Footer placeholders, and their text must
        ' match the answer's exactly.
        If String.Equals(selfDateString.Text, actualDateString.Text) = False Then Return False
        Return True
    End Function

End Class

''' <summary>
''' Checks the print settings last recorded for the work, with one path for the practice run and one
''' for the real test.
''' </summary>
Public Class Verifier4_5_7
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim self As PrintOptions = Me.WorkOfficeManager.LastStatus.PrintOptions
        ' The output type must be the three-slides-per-page handout layout; any other output type
        ' fails.
        If self.OutputType <> PpPrintOutputType.ppPrintOutputThreeSlideHandouts Then Return False

        ' The sectionIndex must equal exactly 3.
        If self.sectionIndex <> 3 Then Return False
        Return True
    End Function


    ''' <summary>
    ''' In real-test mode the status comes from the current test content instead of
    ''' WorkOfficeManager, keyed by the project row of this task.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        Dim modelin As Mos2016.Core.RealTestContent = CType(Mos2016.Core.TestManager.Instance.CurrentTestContent, Mos2016.Core.RealTestContent)
        ' A null entry for the project casts to Nothing through DirectCast, and the next line
        ' treats that as a failure.
        Dim self As PowerPoint16Status = DirectCast(modelin.LastStatuses(Me.TaskRow.ProjectRow), PowerPoint16Status)
        If self Is Nothing Then Return False

        If self.PrintOptions.OutputType <> PpPrintOutputType.ppPrintOutputThreeSlideHandouts Then Return False

        ' Uses the same two conditions as VerifyInner, so the two paths pass or fail on identical
        ' print settings.
        If self.PrintOptions.sectionIndex <> 3 Then Return False
        Return True
    End Function
End Class
