' Passes only when every slide in the work document has a transition whose element directly
' contains a wipe transition. The first slide without one fails the check, and a deck with no
' slides passes.
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier2_3_1
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        For Each sd As Slide In WorkDocument.Slides

            If sd.Transition Is Nothing Then
                Return False
            End If

            If sd.Transition.Source.Elements(Of DocumentFormat.OpenXml.Presentation.WipeTransition)().FirstOrDefault() Is Nothing Then
                Return False
            End If

        Next

        Return True
    End Function

End Class
