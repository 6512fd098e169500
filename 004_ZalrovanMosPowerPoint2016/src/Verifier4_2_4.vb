' Checks that a named picture on the titled slide has a click hyperlink matching the answer
' presentation's. VerifyInner finds the slide and the picture by name and requires the work
' picture to have a click action. It then compares the hyperlink values.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing

''' <summary>
''' Task4
''' </summary>
Public Class Verifier4_2_4
    Inherits Mos2016.Core.AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "Webキャンペーンも実施中"
    Private Const MeanPictureName As String = "図 4"

#Region "Intenal Methods"

    Protected Overrides Function VerifyInner() As Boolean
        '
        ' Slideを取得
        '
        Dim workSlide As Slide
        Dim answerSlide As Slide

        workSlide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        answerSlide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        '
        ' Pictureを取得
        '
        Dim workPicture As Picture
        Dim answerPicture As Picture

        workPicture = workSlide.ShapeTree.GetPictureByName(MeanPictureName)
        If workPicture Is Nothing Then Return False
        answerPicture = answerSlide.ShapeTree.GetPictureByName(MeanPictureName)

        Dim workHyperlinkOnClick As HyperlinkOnClick
        Dim answerHyperlinkOnClick As HyperlinkOnClick

        workHyperlinkOnClick = workPicture.NonVisualPictureProperties.NonVisualDrawingProperties.HyperlinkOnClick
        ' A picture with no click action at all fails here, before the hyperlink comparison below.
        If workHyperlinkOnClick Is Nothing Then Return False

        answerHyperlinkOnClick = answerPicture.NonVisualPictureProperties.NonVisualDrawingProperties.HyperlinkOnClick

        ' Only the hyperlink attribute of the click action is compared; the action's other
        ' attributes are not examined.
        If workHyperlinkOnClick.Hyperlink.Equals(answerHyperlinkOnClick.Hyperlink) = False Then Return False

        Return True
    End Function

#End Region

End Class
