' Checks the first slide whose title is the constant in both the work and answer presentations.
' The check passes only when the work presentation has such a slide and both slides use a layout
' with the same name. It also needs both shape trees to have the same number of shapes.
Imports Zalrovan.Mos.Mos2016
Imports Zalrovan.Mos.Mos2016.Core.Excel16Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier1_1_1
    Inherits Core.AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "清水寺"

    ''' <summary>
    ''' 成果物プレゼンテーションの検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean
        'タイトルテキストが"清水寺"の最初のスライドを取得する
        Dim workSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If
        ' Looked up by the same title as the work slide, so the two slides are matched by title,
        ' not by position.
        Dim answerSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'スライドのレイアウトを検証
        If Not answerSlide.SlideLayout.Name.Equals(workSlide.SlideLayout.Name) Then
            Return False
        End If

        'ドキュメント内のシェイプ数を検証
        If Not workSlide.ShapeTree.Count = answerSlide.ShapeTree.Count Then
            Return False
        End If

        Return True
    End Function


End Class
