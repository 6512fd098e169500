' Checks the slide order through the base class's IsSameSlideOrder. VerifyInner calls it with no
' arguments, and VerifyRealInner passes SlideTitleList, the five expected titles in order.
Imports System
Imports System.Collections.Generic
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier3_4_2
    Inherits AbstractPresentationDocumentVerifier

    Private SlideTitleList As New List(Of String)(New String() _
         {"四字熟語とは", "一期一会", "温故知新", "明鏡止水", "ことわざ"})


    Protected Overrides Function VerifyInner() As Boolean
        ' 判定OK手順：スライドの順序がスライド一覧と同じ順序になっていることを確認
        Return MyBase.IsSameSlideOrder()
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        ' 判定OK手順：スライドの順序がスライド一覧と同じ順序になっていることを確認
        Return MyBase.IsSameSlideOrder(Me.SlideTitleList)
    End Function

End Class
