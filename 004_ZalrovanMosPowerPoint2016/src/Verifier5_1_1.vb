' Requires the work presentation to have exactly one slide master. That master's background style
' reference must then match the answer's first master in index and in scheme color.
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports P = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

''' <summary>
''' PowerPoint　スライドマスタの背景スタイルの変更
''' </summary>
Public Class Verifier5_1_1
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim workMasterList = WorkDocument.SlideMasters
        Dim answerMasterList = AnswerDocument.SlideMasters

        ' Only the work side is counted; the answer is assumed to hold at least one master.
        If workMasterList.Count <> 1 Then Return False

        Dim workMaster = workMasterList.FirstOrDefault
        Dim answerMaster = answerMasterList.FirstOrDefault

        Dim workStyleRef = workMaster.CommonSlideData.Background.BackgroundStyleReference
        Dim answerStyleRef = answerMaster.CommonSlideData.Background.BackgroundStyleReference

        If Not IsSameVal_OpenXmlSimpleType(workStyleRef.Index, answerStyleRef.Index, Nothing) Then Return False

        ' The scheme color is compared by its enum value, not by the resolved color.
        If Not workStyleRef.SchemeColor.Value = answerStyleRef.SchemeColor.Value Then Return False

        Return True
    End Function

End Class
