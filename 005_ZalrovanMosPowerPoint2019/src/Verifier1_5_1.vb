Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core

''' <summary>
''' Checks the position and size of the 3D model on the slide whose centered title is
''' MeanCenteredTitleText.
''' </summary>
Public Class Verifier1_5_1
    Inherits AbstractPresentationDocumentVerifier


    Private Const MeanCenteredTitleText As String = "ペットと暮らす"

    Protected Overrides Function VerifyInner() As Boolean
        '許容誤差Emu 1800
        Dim tolerance As Long = 1800L
        Dim workSlide As PowerPoint2016Wrapper.Presentation.Slide = Me.WorkDocument.Slides.GetByCenteredTitle(Verifier1_5_1.MeanCenteredTitleText)
        If workSlide Is Nothing Then Return False
        '比較元は表紙のスライド
        Dim answerSlide As PowerPoint2016Wrapper.Presentation.Slide = Me.AnswerDocument.Slides.GetByCenteredTitle(Verifier1_5_1.MeanCenteredTitleText)

        ' Only the first AlternateContent on each slide is examined.
        Dim workPicture As AlternateContent = workSlide.ShapeTree.Source.Descendants(Of AlternateContent).FirstOrDefault
        Dim answerPicture As AlternateContent = answerSlide.ShapeTree.Source.Descendants(Of AlternateContent).FirstOrDefault
        If workPicture Is Nothing Then Return False

        ' The model must keep the name "3D モデル 3" and carry no description.
        Dim target3DModel As Presentation.NonVisualDrawingProperties = workPicture.Descendants(Of Presentation.NonVisualDrawingProperties).Where(Function(nvpr) ("3D モデル 3").Equals(CStr(nvpr.Name)) And nvpr.Description Is Nothing).FirstOrDefault
        If target3DModel Is Nothing Then Return False

        Dim workGraphic As Presentation.Transform = workPicture.Descendants(Of Presentation.GraphicFrame).FirstOrDefault?.Descendants(Of Presentation.Transform).FirstOrDefault
        If workGraphic Is Nothing Then Return False
        Dim answerGraphic As Presentation.Transform = answerPicture.Descendants(Of Presentation.GraphicFrame).FirstOrDefault.Descendants(Of Presentation.Transform).FirstOrDefault
        'X座標が指定範囲内に入っているか検証、範囲外であればFalseを返す
        If workGraphic.Offset.X.Value < 6098013L - tolerance OrElse 10670016L + tolerance < workGraphic.Offset.X.Value Then
            Return False
        End If
        'Y座標が指定範囲内に入っているか検証、範囲外であればFalseを返す
        If 1646280L + tolerance < workGraphic.Offset.Y.Value OrElse workGraphic.Offset.Y.Value < 0L - tolerance Then
            Return False
        End If
        '幅がAnswerの許容範囲内になっているか検証、範囲外であればFalseを返す
        If workGraphic.Extents.Cx.Value < answerGraphic.Extents.Cx.Value - tolerance OrElse answerGraphic.Extents.Cx.Value + tolerance < workGraphic.Extents.Cx.Value Then
            Return False
        End If

        '高さがAnswerの許容範囲内になっているか検証、範囲外であればFalseを返す
        If workGraphic.Extents.Cy.Value < answerGraphic.Extents.Cy.Value - tolerance OrElse answerGraphic.Extents.Cy.Value + tolerance < workGraphic.Extents.Cy.Value Then
            Return False
        End If

        Return True

    End Function
End Class
