' Verifies that a callout shape, found by name on the titled slide, has the same text as the
' matching shape in the answer document.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier2_2_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSliteTitle As String = "受診率100%に向けて"
    ''' <summary>
    ''' The shape is found by its name, so a renamed shape is not found and the check fails.
    ''' </summary>
    Private Const MeanShapeName As String = "爆発: 14 pt 3"


    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSliteTitle)

        Dim workCalloutShape As Shape = workSlide.ShapeTree.GetShapeByName(MeanShapeName)
        If workCalloutShape Is Nothing Then
            Return False
        End If
        Dim answerCalloutShape As Shape = answerSlide.ShapeTree.GetShapeByName(MeanShapeName)

        ' Uses an exact Equals, so any extra or changed character in the work text fails.
        If Not workCalloutShape.Text.Equals(answerCalloutShape.Text) Then
            Return False
        End If

        Return True

    End Function

End Class
