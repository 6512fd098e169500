Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' Checks the crop of the first picture on the slide titled MeanSlideTitle against the answer.
''' </summary>
Public Class Verifier4_3_6
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Compares the working presentation with the answer presentation on the slide found by the
    ''' title constant, returning False at the first mismatch. The slide must exist, and both the
    ''' graphic-frame counts and the picture counts must agree. Then the first picture's blip fill
    ''' is checked: RotateWithShape and the left, right and bottom crop edges must equal the
    ''' answer's, while the top edge only has to reach a fixed minimum.
    ''' </summary>
    Private Const MeanSlideTitle As String = "キャンペーン概要"
    Protected Overrides Function VerifyInner() As Boolean
        Dim wSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        '削除されている場合
        If wSlide Is Nothing Then
            Return False
        End If
        Dim aSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        '図形の数が一致しない場合
        If wSlide.GraphicFrames.Count <> aSlide.GraphicFrames.Count Then
            Return False
        End If

        '座標が異なっている場合
        Dim wPicture = wSlide.ShapeTree.Pictures?.FirstOrDefault()
        Dim aPicture = aSlide.ShapeTree.Pictures.FirstOrDefault()

        ' wPicture is Nothing either when the slide has no pictures or, through the
        ' null-conditional above, when its picture collection itself is Nothing.
        If wPicture Is Nothing Then
            Return False
        Else
            ' Counts must match, but only the first picture of each slide is compared.
            If wSlide.ShapeTree.Pictures.Count <> aSlide.ShapeTree.Pictures.Count Then
                Return False
            End If

            '図形の回転角度が一致しない場合
            If IsSameVal_OpenXmlSimpleType(Of BooleanValue)(wPicture.BlipFill.RotateWithShape, aPicture.BlipFill.RotateWithShape, Nothing) = False Then
                Return False

            ElseIf wPicture.BlipFill.SourceRectangle.Left <> aPicture.BlipFill.SourceRectangle.Left Then
                Return False
            ElseIf wPicture.BlipFill.SourceRectangle.Right <> aPicture.BlipFill.SourceRectangle.Right Then
                Return False
            ElseIf wPicture.BlipFill.SourceRectangle.Bottom <> aPicture.BlipFill.SourceRectangle.Bottom Then
                Return False
            ElseIf wPicture.BlipFill.SourceRectangle.Top < 23417 Then
                Return False
            Else
                Return True
            End If

        End If

    End Function
End Class
