' Checks slide transitions in the work presentation: the slide titled MeanSlideTitle must carry a
' checker transition inside its alternate content, and every other slide must have no alternate
' content. Slides are scanned in order, the first violation returns False, and the answer document
' is not consulted.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
'''項目「5.6.3」の検証作業を担当するクラスです。
''' </summary>
Public Class Verifier5_6_3
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 対象スライドのスライドタイトル
    ''' </summary>
    Private Const MeanSlideTitle As String = "データ分析の基本的な手法-1"

    ''' <summary>
    '''項目「5.6.3」専用の検証処理を実装します。
    ''' </summary>
    ''' <returns>検証結果に問題がなければtrue、そうでなければfalse</returns>
    Protected Overrides Function VerifyInner() As Boolean

            '交互スライド以外：
            '　　空（値無し）
            '交互スライド：１スライド
            '　　CheckerTransition

        For Each s As Slide In WorkDocument.Slides

            ' A slide without a title takes the other branch, so it too must have no alternate
            ' content.
            If (Not s.SlideTitle Is Nothing) AndAlso s.SlideTitle.Equals(Verifier5_6_3.MeanSlideTitle) Then
                'AlternateContent/Choice/Transition/チェッカートランジション
                If s.AlternateContent Is Nothing Then Return False
                If s.AlternateContent.Choice Is Nothing Then Return False
                ' The transition's Open XML source is searched for a CheckerTransition child; a
                ' transition without one fails.
                If s.AlternateContent.Choice.Transition Is Nothing Then Return False

                'チェッカートランジション
                If s.AlternateContent.Choice.Transition.Source.Elements(Of DocumentFormat.OpenXml.Presentation.CheckerTransition)().FirstOrDefault Is Nothing Then Return False

            Else
                'その他スライド
                If Not s.AlternateContent Is Nothing Then Return False

            End If

        Next

        ' Also True when no slide has the title, as long as no slide has alternate content.
        Return True
    End Function


End Class
