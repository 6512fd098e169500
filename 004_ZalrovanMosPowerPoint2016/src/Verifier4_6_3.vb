' Checks line spacing on the slide titled MeanTitleText. The work slide must have the same layout
' name and shape count as the answer slide. Every paragraph of the shape named ShapeName must then
' set an explicit line spacing percentage of 150000. The answer document supplies only the layout
' name and the shape count.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' 「4.6.3　特定の段落の行間を設定できる」の検証を行うオブジェクトです.
''' </summary>
''' <remarks></remarks>
Public Class Verifier4_6_3
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 検証対象のスライドのタイトルです.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const MeanTitleText As String = "会員制スポーツクラブ"

    ''' <summary>
    ''' 検証対象の形状名です.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const ShapeName As String = "コンテンツ プレースホルダ 2"

    ''' <summary>
    ''' 「4.6.3」の検証を行います.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If (workSlide Is Nothing) Then
            Return False
        End If

        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'スライドレイアウト, 形状の数を確認する
        If Not (answerSlide.SlideLayout.Name.Equals(workSlide.SlideLayout.Name)) Then
            Return False
        End If

        If (workSlide.ShapeTree.Count <> answerSlide.ShapeTree.Count) Then
            Return False
        End If

        '検証対象とする図形を取得する
        Dim workTargetShape = workSlide.ShapeTree.GetShapeByName(ShapeName)
        If (workTargetShape Is Nothing) Then
            Return False
        End If


        'テキスト本文を取得する
        Dim workTextBody = workTargetShape.TextBody

        If (workTextBody Is Nothing) Then
            Return False
        End If

        ' A text body with no paragraphs fails, since there would be no spacing to check.
        If (workTextBody.Paragraphs.Count = 0) Then
            Return False
        End If

        '段落の各段落に行間が150%であることを確認する
        For Each p As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Paragraph In workTextBody.Paragraphs

            ' Each paragraph needs its own explicit properties; spacing inherited from the layout
            ' or master is not seen here and fails.
            If (p.ParagraphProperties Is Nothing) Then
                Return False
            End If

            If (p.ParagraphProperties.LineSpacing Is Nothing) Then
                Return False
            End If

            If (p.ParagraphProperties.LineSpacing.SpacingPercent Is Nothing) Then
                Return False
            End If

            ' DrawingML stores spacing percentages in thousandths of a percent, so 150000 means
            ' 150%.
            If Not (p.ParagraphProperties.LineSpacing.SpacingPercent.Value = 150000) Then
                Return False
            End If

        Next

        Return True

    End Function
End Class
