' Finds the slide by its title in both documents. It passes only when the work slide exists, its
' layout name equals the answer slide's, and both slides hold the same number of shapes.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Public Class Verifier1_4_1
    Inherits AbstractPresentationDocumentVerifier
    'タイトルスライド
    Private Const MeanTitleText As String = "ワインの定義"
    ''' <summary>
    ''' 指定されたスライド番号の設定を検証する
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '1.「ワインの定義」というタイトルのスライドを選択 
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False

        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'スライドレイアウトが異なると
        If Not answerSlide.SlideLayout.Name.Equals(workSlide.SlideLayout.Name) Then Return False

        'シェイプ数が異なると
        If workSlide.ShapeTree.Count <> answerSlide.ShapeTree.Count Then Return False

        Return True

    End Function

End Class
