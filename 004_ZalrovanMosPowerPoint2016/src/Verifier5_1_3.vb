' Finds the start title and the end title in each presentation's list of slide titles. It then
' requires the two spans between them to be the same length and to hold the same titles in the
' same order.
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports P = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

''' <summary>
''' PowerPoint　スライドの再利用
''' </summary>
Public Class Verifier5_1_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const StartSlideName As String = "濃度による種類"
    Private Const LastSlideName As String = "持続時間（目安）"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workList = WorkDocument.GetSlideTitleList
        Dim startTitlePos = 0
        Dim endTitlePos = 0
        For i = 0 To workList.Count - 1
            Dim str = workList(i)
            ' A later match overwrites an earlier one, so the last occurrence wins; a missing
            ' title leaves the position at 0.
            If StartSlideName.Equals(str) Then startTitlePos = i
            If LastSlideName.Equals(str) Then endTitlePos = i
        Next

        Dim answerList = AnswerDocument.GetSlideTitleList
        Dim answerFirstPos = 0
        Dim answerEndPos = 0
        For i = 0 To answerList.Count - 1
            Dim str = answerList(i)
            If StartSlideName.Equals(str) Then answerFirstPos = i
            If LastSlideName.Equals(str) Then answerEndPos = i
        Next


        ' The span is inclusive at both ends: start at index 2 and end at index 5 give 4 slides.
        Dim workWidth = endTitlePos - startTitlePos + 1  '「濃度による種類」～「持続時間（目安）」までの枚数
        Dim answerWidth = answerEndPos - answerFirstPos + 1  '「濃度による種類」～「持続時間（目安）」までの枚数
        If workWidth <> answerWidth Then Return False

        ' If the end comes before the start, the width is zero or less, the loop does not run, and
        ' the check passes as long as both widths agree.
        For i = 0 To workWidth - 1
            Dim wstr = workList(startTitlePos + i)
            Dim astr = answerList(answerFirstPos + i)
            If Not String.Equals(wstr, astr) Then Return False
        Next

        Return True
    End Function


End Class
