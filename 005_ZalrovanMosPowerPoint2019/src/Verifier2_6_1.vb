' Passes only when no slide of the work presentation holds comments and the presentation has
' RemovePersonalInfoOnSave turned on; the answer document is not consulted.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier2_6_1
    Inherits AbstractPresentationDocumentVerifier

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' 検証の実装を記述します。
    ''' </summary>
    ''' <returns>完全に検証が合格した場合は true を返します。</returns>
    Protected Overrides Function VerifyInner() As Boolean

        ' 削除確認
        Dim isExistComment As Boolean = False
        For Each resultSlide As Slide In WorkDocument.Slides
            ' A slide whose comment list is Nothing counts as having no comments, and the loop
            ' stops at the first slide that has any.
            isExistComment = (resultSlide.CommentList IsNot Nothing AndAlso resultSlide.CommentList.Count > 0)
            If isExistComment = True Then
                Exit For
            End If
        Next

        ' コメントが存在する場合、エラー
        If isExistComment = True Then
            Return False
        End If

        ' 「個人情報を削除して保存する」の有効化確認
        If WorkDocument.Presentation.RemovePersonalInfoOnSave = False Then
            Return False
        End If

        Return True
    End Function
End Class
