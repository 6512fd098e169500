' Checks the crop and fill settings of a picture in the work presentation against the answer
' presentation. The picture named MeanPictureName on the slide titled MeanSlideTitle must exist in
' the work file. Its crop rectangle and rotate-with-shape setting must equal those of the same
' picture in the answer file, and its fill must be a stretch with no tile rectangle. VerifyInner
' returns False at the first failed check and True only when every check passes.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier5_7_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "ハワイの基礎知識"
    Private Const MeanPictureName As String = "ハワイ"

    Protected Overrides Function VerifyInner() As Boolean
        ' スライドの取得 -----------------------------------------------------'
        Dim workSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If (workSlide Is Nothing) Then
            Return False
        End If
        Dim answerSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ' 比較オブジェクトの取得 -----------------------------------------------'
        ' 図の取得
        Dim workPic As Picture = workSlide.ShapeTree.GetPictureByName(MeanPictureName)
        If (workPic Is Nothing) Then
            Return False
        End If
        Dim answerPic As Picture = answerSlide.ShapeTree.GetPictureByName(MeanPictureName)

        ' 値の検証：図 ---------------------------------------------------------'
        ' 図の塗りつぶし
        ' 図をトリミング
        Dim workFill As BlipFill = workPic.BlipFill
        If (workFill Is Nothing) Then
            Return False
        End If
        ' The blip fill's rotate-with-shape setting must match the answer picture's, and the
        ' comparison is left to the inherited IsSameVal_OpenXmlSimpleType helper.
        If Not IsSameVal_OpenXmlSimpleType(workPic.BlipFill.Source.RotateWithShape, _
                                           answerPic.BlipFill.Source.RotateWithShape, _
                                           Nothing) Then
            Return False
        End If

        Dim workSourceRectangle As Drawing.SourceRectangle = workPic.BlipFill.SourceRectangle
        If (workSourceRectangle Is Nothing) Then
            Return False
        End If
        Dim answerSourceRectangle As Drawing.SourceRectangle = answerPic.BlipFill.SourceRectangle
        ' The crop edges are compared exactly, with no tolerance, so a crop that differs from the
        ' answer's by any amount on one side fails. The checks run bottom, left, right, top, and
        ' the first mismatch stops the method.
        If (workSourceRectangle.Bottom <> answerSourceRectangle.Bottom) Then
            Return False
        End If
        If (workSourceRectangle.Left <> answerSourceRectangle.Left) Then
            Return False
        End If
        If (workSourceRectangle.Right <> answerSourceRectangle.Right) Then
            Return False
        End If
        If (workSourceRectangle.Top <> answerSourceRectangle.Top) Then
            Return False
        End If


        ' 図の塗りつぶし
        Dim workStretch As DocumentFormat.OpenXml.Drawing.Stretch = _
            workPic.BlipFill.Source.Elements(Of DocumentFormat.OpenXml.Drawing.Stretch).FirstOrDefault()
        If (workStretch Is Nothing) Then
            Return False
        End If
        ' タイル
        Dim workFillRectangle As DocumentFormat.OpenXml.Drawing.FillRectangle = _
            workStretch.Elements(Of DocumentFormat.OpenXml.Drawing.FillRectangle).FirstOrDefault()
        ' The stretch is required whatever the answer file holds, and a fill rectangle inside it
        ' counts as a failure, so only a plain stretch passes.
        If (workFillRectangle IsNot Nothing) Then
            Return False
        End If

        Return True
    End Function
End Class
