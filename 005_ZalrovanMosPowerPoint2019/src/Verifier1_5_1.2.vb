' Checks a fill-colour task: it finds the slide titled MeanTitleText in the work and answer
' documents and picks the shape whose text equals TargetTextBoxText on each. The task passes only
' if IsSameSolidFill judges their ShapeProperties alike. A missing work slide or work shape fails
' at once.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Public Class Verifier1_5_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "ペットがもたらす効果"

    Private Const TargetTextBoxText As String = "家族が増えたようだ"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlideFrom = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlideFrom Is Nothing Then
            Return False
        End If
        Dim answerSlideFrom = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' The text match is exact and case-sensitive through String.Equals, and the first matching
        ' shape in ShapeTree order is used.
        Dim workShapeFrom = workSlideFrom.ShapeTree.FirstOrDefault(Function(s) s.Text.Equals(TargetTextBoxText))
        If workShapeFrom Is Nothing Then
            Return False
        End If

        Dim answerShapeFrom = answerSlideFrom.ShapeTree.FirstOrDefault(Function(s) s.Text.Equals(TargetTextBoxText))

        '図形塗りつぶし色 
        If Not IsSameSolidFill(workShapeFrom.ShapeProperties, answerShapeFrom.ShapeProperties) Then
            Return False
        End If

        Return True

    End Function

End Class
