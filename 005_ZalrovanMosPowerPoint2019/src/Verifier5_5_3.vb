' Compares the visibility flag of the slide found by the title constant between the work and
' answer presentations. The slide being absent from the work presentation fails, and so does any
' difference in the flag.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier5_5_3
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanTitleText As String = "ペットホテル料金表"
    ''' <summary>
    ''' 検証の実装
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean

        Dim sl As PowerPoint2016Wrapper.Presentation.Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        Dim slAnS As PowerPoint2016Wrapper.Presentation.Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        If sl Is Nothing Then
            Return False
        End If

        ' 回答NO.1　スライドの表示状態を確認する
        If sl.Show <> slAnS.Show Then
            Return False
        End If

        Return True
    End Function


End Class
