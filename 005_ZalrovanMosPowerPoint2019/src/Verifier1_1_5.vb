' Passes when the first picture on the slide titled MeanTitleText has the same width and height as
' the matching picture in the answer document. Descendants scans the whole slide, so the first
' picture in document order is the one checked. Its first Extents element supplies Cx and Cy,
' which are compared one at a time.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Public Class Verifier1_1_5
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanTitleText As String = "金閣寺（鹿苑寺）"
    Protected Overrides Function VerifyInner() As Boolean
        'スライドタイトルに「金閣寺（鹿苑寺）」が含まれるスライドを取得
        Dim workSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If
        '図を取得する
        Dim workPicture = workSlide.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.Picture)()?.FirstOrDefault()
        If workPicture Is Nothing Then
            Return False
        End If
        ' The first Extents descendant of the picture supplies its size; a picture with none
        ' fails.
        Dim workSize = workPicture.Descendants(Of DocumentFormat.OpenXml.Drawing.Extents)().FirstOrDefault()
        If workSize Is Nothing Then
            Return False
        End If

        Dim answerSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        Dim answerPicture = answerSlide.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.Picture)()?.FirstOrDefault()
        Dim answerSize = answerPicture.Descendants(Of DocumentFormat.OpenXml.Drawing.Extents)().FirstOrDefault()
        ' Width and height are compared separately, and both must match the answer.
        If IsSameVal_OpenXmlSimpleType(workSize.Cx, answerSize.Cx, Nothing) = False Then
            Return False
        End If
        If IsSameVal_OpenXmlSimpleType(workSize.Cy, answerSize.Cy, Nothing) = False Then
            Return False
        End If
        Return True
    End Function
End Class
