' Requires the work presentation to have at least one slide and exactly the same slide titles, in
' the same order, as the answer presentation.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier3_1_1
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim titleList As List(Of String) = WorkDocument.GetSlideTitleList
        If titleList.Count < 1 Then
            Return False
        End If

        Dim answerTitleList As List(Of String) = AnswerDocument.GetSlideTitleList

        If titleList.Count <> answerTitleList.Count Then
            Return False
        End If

        ' Titles are compared by position with case-sensitive String.Equals, so swapping two
        ' slides fails.
        For ix As Integer = 0 To titleList.Count - 1
            If titleList(ix).Equals(answerTitleList(ix)) = False Then
                Return False
            End If
        Next

        Return True
    End Function
End Class
