' Checks that the titled slide holds the same grouped content as the answer slide. It requires the
' same total shape count, no pictures at slide level and the same number of groups. Inside the
' first group, shape names and picture names must match in order. Each check returns False at the
' first mismatch.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier5_5_2
    Inherits AbstractPresentationDocumentVerifier
    Const MeanTitleText As String = "物件の特徴"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        If workSlide.ShapeTree.Count <> answerSlide.ShapeTree.Count Then
            Return False
        End If

        '画像はダメ
        If workSlide.ShapeTree.Pictures IsNot Nothing Then
            Return False
        End If

        If workSlide.ShapeTree.GroupShapes.Count <> answerSlide.ShapeTree.GroupShapes.Count Then
            Return False
        End If

        'グルーピングの中身が同じか
        Dim workGroupShape = workSlide.ShapeTree.GroupShapes.FirstOrDefault()
        Dim answerGroupShape = answerSlide.ShapeTree.GroupShapes.FirstOrDefault()
        ' Only the first group of each slide is compared.
        If workGroupShape.Shapes.Count <> answerGroupShape.Shapes.Count Then
            Return False
        End If
        'グルーピング内部のパーツを見る
        For ix As Integer = 0 To workGroupShape.Shapes.Count - 1
            Dim workShape As Shape = workGroupShape.Shapes(ix)
            Dim answerShape As Shape = answerGroupShape.Shapes(ix)
            'グルーピングのプロパティ以外を見る
            If workShape.Name.Equals(answerShape.Name) = False Then
                Return False
            End If

        Next

        'グループの中にコピー画像
        If workGroupShape.Pictures Is Nothing OrElse workGroupShape.Pictures.Count <> answerGroupShape.Pictures.Count Then
            Return False
        End If
        For ix As Integer = 0 To workGroupShape.Pictures.Count - 1
            Dim workPicture As Picture = workGroupShape.Pictures(ix)
            Dim answerPicture As Picture = answerGroupShape.Pictures(ix)
            If workPicture.Name.Equals(answerPicture.Name) = False Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
