' Checks the movie on the slide with the given title. The first picture's media trim start and end
' must equal the answer's, and the Fill setting of the first Video timing node must match the
' answer's. IsSameTrim reads the trim from the first extension of the picture's application
' non-visual properties, and VerifyInner then compares the timing found in the slide source.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports PictureWrapper = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Picture

Public Class Verifier5_4_6
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "マングローブの風景"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If workSlide Is Nothing Then Return False

        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        '各スライドのムービー要素の比較
        Dim workPicture = workSlide.ShapeTree.Pictures.FirstOrDefault
        ' The first picture in the shape tree is taken as the movie frame, so a slide with no
        ' picture fails.
        If workPicture Is Nothing Then Return False

        Dim answerPicture = answerSlide.ShapeTree.Pictures.FirstOrDefault
        If Not IsSameTrim(workPicture, answerPicture) Then
            Return False
        End If

        '各スライドのムービー要素の比較
        Dim workMovie = workSlide.Source.Descendants(Of Video)().FirstOrDefault

        Dim answerMovie = answerSlide.Source.Descendants(Of Video)().FirstOrDefault
        ' Only the Fill attribute of the video's common time node is compared, through
        ' IsSameVal_OpenXmlSimpleType.
        If Not IsSameVal_OpenXmlSimpleType(workMovie.CommonMediaNode.CommonTimeNode.Fill, answerMovie.CommonMediaNode.CommonTimeNode.Fill, Nothing) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Each level on the work side, from the non-visual properties down to MediaTrim, must exist or
    ''' the result is False; only the first extension in the list is read.
    ''' </summary>
    Private Function IsSameTrim(workPicture As PictureWrapper, answerPicture As PictureWrapper) As Boolean
        If workPicture.NonVisualPictureProperties Is Nothing Then
            Return False
        End If
        If workPicture.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties Is Nothing Then
            Return False
        End If
        If workPicture.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties.ExtensionList Is Nothing Then
            Return False
        End If

        Dim workMediaTrimNode = workPicture.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties.ExtensionList.FirstOrDefault
        Dim answerMediaTrimNode = answerPicture.NonVisualPictureProperties.ApplicationNonVisualDrawingProperties.ExtensionList.FirstOrDefault


        If workMediaTrimNode.Media Is Nothing Then
            Return False
        End If
        If workMediaTrimNode.Media.MediaTrim Is Nothing Then
            Return False
        End If


        ' Object.Equals treats two absent values as equal, so a start that is missing on both
        ' sides passes, while a start present on only one side fails.
        If Not Object.Equals(workMediaTrimNode.Media.MediaTrim.Start, answerMediaTrimNode.Media.MediaTrim.Start) Then
            Return False
        End If
        If Not Object.Equals(workMediaTrimNode.Media.MediaTrim.End, answerMediaTrimNode.Media.MediaTrim.End) Then
            Return False
        End If

        Return True
    End Function
End Class
