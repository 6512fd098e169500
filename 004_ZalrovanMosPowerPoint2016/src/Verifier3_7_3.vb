' Checks that the pictures on the slide titled MeanSlideTitle in the work document sit where the
' matching pictures in the answer document do. VerifyInner finds the slide in both documents by
' title, requires equal picture counts, and pairs pictures by their position in each Pictures
' list. IsSameTransform2D then compares each pair's offset and size within a tolerance. A missing
' work slide, a count mismatch, or a work picture without a transform ends the check with False.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier3_7_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "おもな展示写真一覧"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If workSlide Is Nothing Then Return False

        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        Dim workShapeTree = workSlide.ShapeTree
        ' A work slide with no Pictures fails even when the answer has none. Pairing below is by
        ' index, so a picture at a different list position is compared against a different answer
        ' picture.
        If workShapeTree.Pictures Is Nothing OrElse
            Not workShapeTree.Pictures.Count = answerSlide.ShapeTree.Pictures.Count Then Return False

        For ii = 0 To workShapeTree.Pictures.Count - 1
            Dim worksShape = workShapeTree.Pictures.ElementAtOrDefault(ii)
            Dim answersShape = answerSlide.ShapeTree.Pictures.ElementAtOrDefault(ii)
            If worksShape.ShapeProperties Is Nothing Then Return False
            If worksShape.ShapeProperties.Transform2D Is Nothing Then Return False

            If Not IsSameTransform2D(worksShape.ShapeProperties.Transform2D, answersShape.ShapeProperties.Transform2D) Then Return False
        Next

        Return True
    End Function

    ''' <summary>
    ''' The tolerance is inclusive. With the default 1800 and an answer X of 100000, work X values
    ''' from 98200 to 101800 pass, and 101801 fails.
    ''' </summary>
    Private Function IsSameTransform2D(workXfrm As PowerPoint2016Wrapper.Drawing.Transform2D, answerXfrm As PowerPoint2016Wrapper.Drawing.Transform2D,
                                       Optional permissibleRange As Long = 1800) As Boolean
        If workXfrm Is Nothing Xor answerXfrm Is Nothing Then Return False
        ' When both transforms are absent the pair counts as a match, and Offset and Extents are
        ' never examined.
        If workXfrm Is Nothing AndAlso answerXfrm Is Nothing Then Return True

        If workXfrm.Offset Is Nothing Xor answerXfrm.Offset Is Nothing Then Return False

        If workXfrm.Offset IsNot Nothing AndAlso answerXfrm.Offset IsNot Nothing Then
            If workXfrm.Offset.X < answerXfrm.Offset.X - permissibleRange OrElse
                answerXfrm.Offset.X + permissibleRange < workXfrm.Offset.X Then
                Return False
            End If

            If workXfrm.Offset.Y < answerXfrm.Offset.Y - permissibleRange OrElse
                answerXfrm.Offset.Y + permissibleRange < workXfrm.Offset.Y Then
                Return False
            End If
        End If


        ' As with Offset, a size present on only one side fails, while absence on both sides skips
        ' the size comparison.
        If workXfrm.Extents Is Nothing Xor answerXfrm.Extents Is Nothing Then Return False

        If workXfrm.Extents IsNot Nothing AndAlso answerXfrm.Extents IsNot Nothing Then
            If workXfrm.Extents.Cx < answerXfrm.Extents.Cx - permissibleRange OrElse
                answerXfrm.Extents.Cx + permissibleRange < workXfrm.Extents.Cx Then
                Return False
            End If

            If workXfrm.Extents.Cy < answerXfrm.Extents.Cy - permissibleRange OrElse
                answerXfrm.Extents.Cy + permissibleRange < workXfrm.Extents.Cy Then
                Return False
            End If
        End If

        Return True
    End Function


End Class
