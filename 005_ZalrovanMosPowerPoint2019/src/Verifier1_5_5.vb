' Passes only when the work document's Category equals the answer's and the work document's
' Keywords is Nothing.
Imports Zalrovan.Mos.Mos2016.Core
Public Class Verifier1_5_5
    Inherits AbstractPresentationDocumentVerifier
    Protected Overrides Function VerifyInner() As Boolean
        'カテゴリ
        If Not WorkDocument.Category.Equals(AnswerDocument.Category) Then
            Return False
        End If

        'キーワードを含まない
        If Not (WorkDocument.Keywords Is Nothing) Then
            Return False
        End If

        Return True
    End Function

End Class
