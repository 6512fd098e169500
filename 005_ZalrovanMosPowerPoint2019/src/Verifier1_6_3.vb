' Checks that three added slide titles sit at the same positions in the work deck's title list as
' in the answer deck's, once the lists have been found non-empty and of equal length.
Imports System.Collections.Generic
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core


Public Class Verifier1_6_3
    Inherits AbstractPresentationDocumentVerifier

    Private AddTitleList As List(Of String) = New List(Of String) From {"上質な設備を備えた客室", "行き届いたサービス", "会員制スポーツクラブ"}

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlideTitleList As List(Of String) = WorkDocument.GetSlideTitleList()
        If workSlideTitleList.Count < 1 Then Return False
        Dim answerSlideTitleList As List(Of String) = AnswerDocument.GetSlideTitleList()
        If workSlideTitleList.Count <> answerSlideTitleList.Count Then Return False

        For Each item As String In AddTitleList
            ' IndexOf gives -1 for a missing title, so a title absent from both lists still
            ' passes.
            If workSlideTitleList.IndexOf(item) <> answerSlideTitleList.IndexOf(item) Then Return False
        Next

        Return True
    End Function

End Class
