' Passes when the last slides of the work and answer presentations have the same number of
' shape-tree entries; what those shapes are is not compared.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports DocumentFormat.OpenXml

Public Class Verifier3_1_1
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As Slide = WorkDocument().Slides.LastOrDefault()
        Dim answerSlide As Slide = AnswerDocument().Slides.LastOrDefault()

        If Not workSlide.ShapeTree.Count = answerSlide.ShapeTree.Count Then
            Return False
        End If

        Return True
    End Function

End Class
