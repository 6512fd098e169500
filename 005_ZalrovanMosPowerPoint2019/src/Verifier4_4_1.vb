' Checks that the picture on the slide with the title constant was replaced. The first picture on
' the work slide must have the same name as the first picture on the answer slide. The inner XML
' of its non-visual Source element must also contain the replacement text constant.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_4_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "ミニマムスタートから"

    Private Const ReplaceText As String = "朝活イメージ"

    Protected Overrides Function VerifyInner() As Boolean
        Dim wSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        '削除されている場合
        If wSlide Is Nothing Then
            Return False
        End If

        Dim aSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        Dim wPicture = wSlide.ShapeTree.Pictures?.FirstOrDefault()
        Dim aPicture = aSlide.ShapeTree.Pictures.FirstOrDefault()
        If wPicture Is Nothing Then
            Return False
        End If

        '選択している画像が異なる場合
        If wPicture.Name.Equals(aPicture.Name) = False Then
            Return False
        End If

        Dim wResourceId As String = wPicture.NonVisualPictureProperties.Source.InnerXml.ToString

        '選択している画像が異なる場合
        If wResourceId.IndexOf(ReplaceText) = -1 Then
            Return False
        End If

        Return True

    End Function

End Class
