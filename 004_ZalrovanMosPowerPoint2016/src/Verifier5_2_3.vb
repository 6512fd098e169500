' Checks that the first picture on a slide found by title matches the answer presentation in its
' rotate-with-shape flag, its crop on all four sides, and its position and size. The number of
' pictures must also match. Every comparison is exact, with no tolerance, and the first difference
' returns False.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Public Class Verifier5_2_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "上高地のおもな歴史（明治・大正）"

    Protected Overrides Function VerifyInner() As Boolean

        ' 見出しに設定されている内容を比較
        Dim WorkMeanSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        Dim AnswerMeanSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ' スライド中の図の数
        If WorkMeanSlide Is Nothing OrElse WorkMeanSlide.ShapeTree.Pictures Is Nothing OrElse WorkMeanSlide.ShapeTree.Pictures.Count <> AnswerMeanSlide.ShapeTree.Pictures.Count Then
            Return False
        End If

        ' pictureの内容(プロパティ)
        Dim workPicture = WorkMeanSlide.ShapeTree.Pictures.FirstOrDefault
        Dim answerPicture = AnswerMeanSlide.ShapeTree.Pictures.FirstOrDefault

        If IsSameVal_OpenXmlSimpleType(workPicture.BlipFill.RotateWithShape, answerPicture.BlipFill.RotateWithShape, Nothing) = False Then
            Return False
        End If

        '切り抜き(左)
        If workPicture.BlipFill.SourceRectangle.Left <> answerPicture.BlipFill.SourceRectangle.Left Then
            Return False
        End If
        '切り抜き(右)
        If workPicture.BlipFill.SourceRectangle.Right <> answerPicture.BlipFill.SourceRectangle.Right Then
            Return False
        End If
        '切り抜き(上)
        If workPicture.BlipFill.SourceRectangle.Top <> answerPicture.BlipFill.SourceRectangle.Top Then
            Return False
        End If
        '切り抜き(下)
        If workPicture.BlipFill.SourceRectangle.Bottom <> answerPicture.BlipFill.SourceRectangle.Bottom Then
            Return False
        End If

        '　位置
        If workPicture.ShapeProperties.Transform2D.Offset.X <> answerPicture.ShapeProperties.Transform2D.Offset.X Then
            Return False
        End If

        If workPicture.ShapeProperties.Transform2D.Offset.Y <> answerPicture.ShapeProperties.Transform2D.Offset.Y Then
            Return False
        End If

        '　高さ　横幅
        If workPicture.ShapeProperties.Transform2D.Extents.Cx <> answerPicture.ShapeProperties.Transform2D.Extents.Cx Then
            Return False
        End If

        If workPicture.ShapeProperties.Transform2D.Extents.Cy <> answerPicture.ShapeProperties.Transform2D.Extents.Cy Then
            Return False
        End If

        Return True
    End Function

End Class
