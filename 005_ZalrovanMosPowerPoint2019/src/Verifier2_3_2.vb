' Compares the slide title lists of the work and answer documents position by position. The work
' document needs at least one title, both lists must have the same length, and each entry must
' equal its counterpart, so order matters.
Imports DocumentFormat.OpenXml.Linq
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports DPT=DocumentFormat.OpenXml.Presentation

Public Class Verifier2_3_2
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim w_NumberSldList = Me.WorkDocument.GetSlideTitleList()
        If (w_NumberSldList.Count < 1)
            Return False
        End If
        Dim a_NumberSldList = Me.AnswerDocument.GetSlideTitleList()
        If Not (w_NumberSldList.Count = a_NumberSldList.Count)
            Return False
        End If

        ' The loop returns False at the first index where the titles differ, so reordered slides
        ' fail even if they hold the same titles.
        For index = 0 To w_NumberSldList.Count - 1
            If Not w_NumberSldList.Item(index).Equals(a_NumberSldList.Item(index))
                Return False
            End If

        Next
        Return True
    End Function
    
End Class
