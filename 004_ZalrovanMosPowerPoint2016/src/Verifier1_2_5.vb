' Passes only when the slides are in the same order as in the answer file.
Imports System

Public Class Verifier1_2_5
    Inherits Mos2016.Core.AbstractPresentationDocumentVerifier

    '回答と同じスライドの並びになっていれば　OK
    Protected Overrides Function VerifyInner() As Boolean
        Return IsSameSlideOrder()
    End Function
End Class
