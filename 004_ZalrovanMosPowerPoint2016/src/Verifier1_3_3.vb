' Compares the slide found by its title with the same-titled slide of the answer document. The
' work slide must exist and both shape trees must have the same count. The SmartArt property sets
' returned by GetDiagramPropertySet must then be judged equal by IsSamePropertySet.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' ■1.3.3　プレゼンテーション全体の設定
''' </summary>
Public Class Verifier1_3_3
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 「上高地の代表的な花」というタイトルのスライド
    ''' </summary>
    Private Const MeanTitleText As String = "上高地の代表的な花"

    ''' <summary>
    ''' 指定されたスライド番号の設定を検証する
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '1.「上高地の代表的な花」というタイトルのスライドを選択 
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'プレースフォルダーに設定されている図形の数が異なると
        If workSlide.ShapeTree.Count <> answerSlide.ShapeTree.Count Then Return False

        '2. [ホーム]タブ - [段落]グループの[SmartArt]ボタン - [その他の SmartArt グラフィック]
        Dim workPropertySet = GetDiagramPropertySet(workSlide)
        If workPropertySet Is Nothing Then Return False
        Dim answerPropertySet = GetDiagramPropertySet(answerSlide)

        'SmartArtの設定が異なると
        If Not IsSamePropertySet(workPropertySet, answerPropertySet) Then Return False

        Return True

    End Function


End Class
