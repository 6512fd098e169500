' Verifies two exercises against an answer presentation. VerifyInner takes the slide at index 8 in
' both documents and requires several things of the work presentation. That slide must have no
' picture collection, and its shape count must equal the answer's. RemovePersonalInfoOnSave must
' be set, and no slide in the work presentation may carry comments. VerifyInnerMistake compares
' only the number of graphic frames on the slide at index 4.
Imports Zalrovan.Mos.Mos2016
Imports Zalrovan.Mos.Mos2016.Core.Excel16Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports System.Windows.Forms
Imports DocumentFormat.OpenXml.Drawing.Charts

Public Class Verifier1_1_2
    Inherits Core.AbstractPresentationDocumentVerifier

    Private Const SlidNumber As String = "8"
    Private Shared ReadOnly MistakeSlideNumber As String = "5"

    ''' <summary>
    ''' 成果物プレゼンテーションの検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As Slide = Me.WorkDocument.Slides(8)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Slide = Me.AnswerDocument.Slides(8)

        'スライドにピクチャが存在しないことを検証
        If workSlide.ShapeTree.Pictures IsNot Nothing Then
            Return False
        End If

        'スライドにオートシェイプの数を検証
        If Not workSlide.ShapeTree.Count = answerSlide.ShapeTree.Count Then
            Return False
        End If

        'ドキュメント情報の削除(プロパティの設定)を検証
        If Not Me.WorkDocument.Presentation.RemovePersonalInfoOnSave Then
            Return False
        End If

        'コメントの削除を検証
        Dim existsComment As Boolean = False
        ' The loop stops at the first slide with at least one comment; a slide whose CommentList
        ' is Nothing counts as having none.
        For Each slide In Me.WorkDocument.Slides
            existsComment = slide.CommentList IsNot Nothing AndAlso 0 < slide.CommentList.Count
            If existsComment Then
                Exit For
            End If
        Next
        If existsComment Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 間違い探し成果物　検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInnerMistake() As Boolean

        '5枚目のスライドを取得する
        Dim workSlide As Slide = Me.WorkDocument.Slides(4)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Slide = Me.AnswerDocument.Slides(4)

        'スライドに表が存在することを検証(スライド内のGraphicFrameの数を検証)
        If Not workSlide.GraphicFrames.Count = answerSlide.GraphicFrames.Count Then
            Return False
        End If

        Return True
    End Function
End Class
