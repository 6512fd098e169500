' Delegates the whole check to the inherited IsSameSlideOrder and returns its result.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier5_4_3
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Return Me.IsSameSlideOrder()
    End Function
End Class
