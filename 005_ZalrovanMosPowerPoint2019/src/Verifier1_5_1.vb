Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core

''' <summary>
''' Checks the position and size of the 3D model on the slide whose centered title is
''' MeanCenteredTitleText.
''' </summary>
Public Class Verifier1_5_1
    Inherits AbstractPresentationDocumentVerifier


    ''' <summary>
    ''' Grades the 3D model on the slide whose centered title is MeanCenteredTitleText by reading
    ''' the first AlternateContent block on that slide in both the learner's and the answer
    ''' documents. The learner's block must hold a drawing element named "3D モデル 3" with no
    ''' description. Its graphic frame's offset must fall inside fixed bounds, while its width and
    ''' height must stay within 1800 EMU of the answer's.
    ''' </summary>
    Private Const MeanCenteredTitleText As String = "ペットと暮らす"

    Protected Overrides Function VerifyInner() As Boolean
        '許容誤差Emu 1800
        Dim tolerance As Long = 1800L
        ' Both documents are searched with the same title, and a missing learner slide fails at
        ' once.
        Dim workSlide As PowerPoint2016Wrapper.Presentation.Slide = Me.WorkDocument.Slides.GetByCenteredTitle(Verifier1_5_1.MeanCenteredTitleText)
        If workSlide Is Nothing Then Return False
        '比較元は表紙のスライド
        Dim answerSlide As PowerPoint2016Wrapper.Presentation.Slide = Me.AnswerDocument.Slides.GetByCenteredTitle(Verifier1_5_1.MeanCenteredTitleText)

        ' Only the first AlternateContent on each slide is examined.
        Dim workModelContent As AlternateContent = workSlide.ShapeTree.Source.Descendants(Of AlternateContent).FirstOrDefault
        Dim answerModelContent As AlternateContent = answerSlide.ShapeTree.Source.Descendants(Of AlternateContent).FirstOrDefault
        If workModelContent Is Nothing Then Return False

        ' The model must keep the name "3D モデル 3" and carry no description.
        Dim target3DModel As Presentation.NonVisualDrawingProperties = workModelContent.Descendants(Of Presentation.NonVisualDrawingProperties).Where(Function(nvpr) ("3D モデル 3").Equals(CStr(nvpr.Name)) And nvpr.Description Is Nothing).FirstOrDefault
        ' The And evaluates both sides, so an element with the right name but a description still
        ' yields Nothing and fails.
        If target3DModel Is Nothing Then Return False

        ' The ?. makes a block without a graphic frame produce Nothing, which fails on the next
        ' line instead of throwing.
        Dim workTransform As Presentation.Transform = workModelContent.Descendants(Of Presentation.GraphicFrame).FirstOrDefault?.Descendants(Of Presentation.Transform).FirstOrDefault
        If workTransform Is Nothing Then Return False
        Dim answerTransform As Presentation.Transform = answerModelContent.Descendants(Of Presentation.GraphicFrame).FirstOrDefault.Descendants(Of Presentation.Transform).FirstOrDefault
        'X座標が指定範囲内に入っているか検証、範囲外であればFalseを返す
        If workTransform.Offset.X.Value < 6098013L - tolerance OrElse 10670016L + tolerance < workTransform.Offset.X.Value Then
            ' X must lie between 6096213 and 10671816, the fixed bounds widened by the tolerance
            ' on each side.
            Return False
        End If
        'Y座標が指定範囲内に入っているか検証、範囲外であればFalseを返す
        If 1646280L + tolerance < workTransform.Offset.Y.Value OrElse workTransform.Offset.Y.Value < 0L - tolerance Then
            ' Y must lie between -1800 and 1648080.
            Return False
        End If
        '幅がAnswerの許容範囲内になっているか検証、範囲外であればFalseを返す
        If workTransform.Extents.Cx.Value < answerTransform.Extents.Cx.Value - tolerance OrElse answerTransform.Extents.Cx.Value + tolerance < workTransform.Extents.Cx.Value Then
            ' Width is judged against the answer: with an answer width of 5000000, widths from
            ' 4998200 to 5001800 pass.
            Return False
        End If

        '高さがAnswerの許容範囲内になっているか検証、範囲外であればFalseを返す
        If workTransform.Extents.Cy.Value < answerTransform.Extents.Cy.Value - tolerance OrElse answerTransform.Extents.Cy.Value + tolerance < workTransform.Extents.Cy.Value Then
            ' Height follows the same rule, centered on the answer's height.
            Return False
        End If

        Return True

    End Function
End Class
