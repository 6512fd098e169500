' Checks that the first picture on the slide titled MeanSlideTitle has the same media trim
' settings as the first picture on that slide in the answer document. VerifyInner finds both
' pictures and delegates to IsSameTrim. IsSameTrim walks each picture's non-visual properties down
' to the media trim element of the first application extension and compares the start and end
' values.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier2_7_4
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' スライドタイトル
    ''' </summary>
    Private Const MeanSlideTitle As String = "こんな人におすすめ"

    ''' <summary>
    ''' 文書を検証します。
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ''指定されたタイトルのスライドを取得
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ''対象スライドが存在しない場合
        If workSlide Is Nothing Then
            Return False
        End If

        ''比較解答文書の対象スライドを取得
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ''ビデオを取得
        Dim workVideo As Picture = workSlide.ShapeTree.Pictures.FirstOrDefault

        ''ビデオが存在しない場合
        If workVideo Is Nothing Then
            Return False
        End If

        ''解答ビデオを取得
        Dim answerVideo As Picture = answerSlide.ShapeTree.Pictures.FirstOrDefault

        ' The trim comparison is the only check made on the picture; its position and size are not
        ' examined here.
        If IsSameTrim(workVideo, answerVideo) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' トリミングパラメーターを比較します。
    ''' </summary>
    Private Function IsSameTrim(ByVal workPicture As Picture, ByVal answerPicture As Picture) As Boolean
        ' Only the work picture's chain is guarded, and each missing level on that side yields
        ' False.
        If workPicture.NonVisualPictureProperties Is Nothing Then
            Return False
        End If

        If workPicture.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties Is Nothing Then
            Return False
        End If

        If workPicture.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties.ExtensionList Is Nothing Then
            Return False
        End If

        ' Only the first extension in each list is read, so trim data held in a later extension is
        ' not seen.
        Dim workApplicationNonVisualDrawingPropertiesExtension As ApplicationNonVisualDrawingPropertiesExtension = workPicture.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties.ExtensionList.FirstOrDefault
        Dim answerApplicationNonVisualDrawingPropertiesExtension As ApplicationNonVisualDrawingPropertiesExtension = answerPicture.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties.ExtensionList.FirstOrDefault

        If workApplicationNonVisualDrawingPropertiesExtension.Media Is Nothing Then
            Return False
        End If

        If workApplicationNonVisualDrawingPropertiesExtension.Media.MediaTrim Is Nothing Then
            Return False
        End If

        ' Start uses Object.Equals, so a start missing on both sides counts as equal, and one
        ' missing on a single side is a mismatch.
        If Object.Equals(workApplicationNonVisualDrawingPropertiesExtension.Media.MediaTrim.Start, answerApplicationNonVisualDrawingPropertiesExtension.Media.MediaTrim.Start) = False Then
            Return False
        End If

        ' End is compared through the work value's own Equals against the answer value.
        If workApplicationNonVisualDrawingPropertiesExtension.Media.MediaTrim.End.Equals(answerApplicationNonVisualDrawingPropertiesExtension.Media.MediaTrim.End) = False Then
            Return False
        End If

        Return True
    End Function
End Class
