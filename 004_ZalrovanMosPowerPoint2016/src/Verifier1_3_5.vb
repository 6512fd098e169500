' Checks footers slide by slide across the work document. A slide whose title placeholder reads
' the title constant must have no date placeholder and at least one slide-number placeholder. It
' must also have a footer whose single paragraph reads the footer constant. Every other slide must
' have no footer placeholder at all, and the first slide that breaks either rule returns False.
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' ■1.3.5　スライドの参照
''' </summary>
Public Class Verifier1_3_5
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanFooterText = "グラフ"
    Private Const MeanTitletext = "東京と上高地の気温の差"

    ''' <summary>
    ''' 指定されたスライド番号の設定を検証する
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '1. [スライド]ペインでスライド 2 ～最終スライドの「グラフ」および「スライド番号」をコピー
        Dim workSlides = WorkDocument.Slides

        ' A document with fewer than two slides fails outright, before any slide is inspected.
        If workSlides.Count <= 1 Then Return False

        'スライドの数だけループ
        For si = 0 To workSlides.Count - 1
            'タイトルのプレースフォルダを取得
            Dim targetSlideTitleShape = workSlides(si).ShapeTree.GetByPlaceHolderType(PlaceholderValues.Title).FirstOrDefault(Function(s) s.InnerText.Equals(MeanTitletext))
            'フッターのプレースフォルダを取得
            Dim footerShapeList = workSlides(si).ShapeTree.GetByPlaceHolderType(PlaceholderValues.Footer)

            'タイトルテキストが無いとフッターが入っていてはダメ
            If targetSlideTitleShape Is Nothing Then
                '1-2) フッターが設定されていないことを確認
                If footerShapeList.Count <> 0 Then Return False
                'でもないと
            Else
                '日付と時刻のプレースフォルダを取得
                Dim dateTextShapeList = workSlides(si).ShapeTree.GetByPlaceHolderType(PlaceholderValues.DateAndTime)
                '1-2) 日付が設定されていないことを確認
                If dateTextShapeList.Count() > 0 Then Return False
                'スライド番号のプレースフォルダを取得
                Dim slideNumberList = workSlides(si).ShapeTree.GetByPlaceHolderType(PlaceholderValues.SlideNumber)
                'テキストとスライド番号が設定されていることを確認
                If slideNumberList.Count = 0 Then Return False
                If footerShapeList.Count = 0 Then Return False

                ' Only the first footer placeholder is checked; the count test just above ensures
                ' one exists.
                Dim footerShape = footerShapeList.FirstOrDefault()
                '1-1) フッターのテキストボックスを確認
                If footerShape.TextBody Is Nothing Then Return False
                If footerShape.TextBody.Paragraphs Is Nothing Then Return False
                If Not footerShape.TextBody.Paragraphs.Count = 1 Then Return False
                '1-3)テキストが ｢グラフ｣になっていることを確認
                Dim footerText = footerShape.TextBody.Paragraphs.FirstOrDefault()
                If Not MeanFooterText.Equals(footerText.Text) Then Return False
            End If

        Next
        Return True

    End Function

End Class
