' Compares the slide title lists of the working and answer documents position by position. An
' empty working list, a different count or a title mismatch at any index fails, so the same titles
' in a different order also fail.
Imports System.Collections.Generic
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper


''' <summary>
''' 5-2-3 スライドの並び順が解答ファイルのスライドの並び順と一致していることを検証
''' </summary>
''' <remarks></remarks>
Public Class Verifier5_2_3
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim workTitleList As List(Of String) = MyBase.WorkDocument.GetSlideTitleList()
        If workTitleList.Count < 1 Then
            Return False
        End If

        Dim answerTitleList As List(Of String) = MyBase.AnswerDocument.GetSlideTitleList()
        If workTitleList.Count <> answerTitleList.Count Then
            Return False
        End If

        For i As Integer = 0 To workTitleList.Count - 1
            If Not workTitleList(i).Equals(answerTitleList(i)) Then
                Return False
            End If
        Next

        Return True
    End Function
End Class
