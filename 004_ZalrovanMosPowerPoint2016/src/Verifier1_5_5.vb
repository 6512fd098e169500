' Passes when the work document's extended Company property has the same text as the answer
' document's Company property.
Imports Zalrovan.Mos.Mos2016.Core

''' <summary>
'''   1.5.5 ドキュメント プロパティを変更する
''' </summary>
Public Class Verifier1_5_5
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' プロパティの取得
        Dim workCompany = WorkDocument.Document.ExtendedFilePropertiesPart.Properties.Company

        Dim answerCompany = AnswerDocument.Document.ExtendedFilePropertiesPart.Properties.Company

        ' A document without a Company element fails here, before its text is read.
        If workCompany Is Nothing Then
            Return False
        End If

        ' String.Equals compares case-sensitively, so differences in case or spacing fail.
        If Not workCompany.Text.Equals(answerCompany.Text) Then
            Return False
        End If

        Return True
    End Function

End Class
