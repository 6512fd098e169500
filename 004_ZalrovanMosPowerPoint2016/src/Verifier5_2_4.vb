' Checks that a slide found by title holds a diagram matching the answer presentation. VerifyInner
' first compares the diagram property sets obtained through GetDiagramPropertySet and
' IsSamePropertySet. It then compares the transform of the first graphic frame on each side
' through IsSameTransform, which lets position and size differ by a small tolerance.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Public Class Verifier5_2_4
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanTitleText As String = "上高地の代表的な花"

    Protected Overrides Function VerifyInner() As Boolean
        '  見出しが選択されているスライドを指定し、見出しに設定されている内容を比較
        Dim workMeanSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workMeanSlide Is Nothing Then
            Return False
        End If

        Dim answerMeanSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        Dim workPropertySet = GetDiagramPropertySet(workMeanSlide)
        ' 図表があるか
        If workPropertySet Is Nothing Then
            Return False
        End If

        Dim answerPropertySet = GetDiagramPropertySet(answerMeanSlide)

        If IsSamePropertySet(workPropertySet, answerPropertySet) = False Then
            Return False
        End If

        Dim workTransform = workMeanSlide.GraphicFrames.FirstOrDefault().Transform
        If workTransform Is Nothing Then
            Return False
        End If

        Dim answerTransform = answerMeanSlide.GraphicFrames.FirstOrDefault().Transform

        If IsSameTransform(workTransform, answerTransform, 1800) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Offset X and Y and Extents Cx and Cy each pass if the work value lies within
    ''' permissibleRange of the answer value, bounds included. For example, with an answer X of
    ''' 1000000 and the default 1800, a work X from 998200 to 1001800 passes and 1001801 fails.
    ''' </summary>
    Private Function IsSameTransform(workXfrm As Presentation.Transform, answerXfrm As Presentation.Transform, Optional ByVal permissibleRange As Long = 1800) As Boolean
        ' A transform, offset or extents present on only one side fails; when it is absent on both
        ' sides there is nothing to compare and it counts as a match.
        If (workXfrm Is Nothing) Xor (answerXfrm Is Nothing) Then
            Return False
        End If

        If workXfrm Is Nothing AndAlso answerXfrm Is Nothing Then
            Return True
        End If

        If (workXfrm.Offset Is Nothing) Xor (answerXfrm.Offset Is Nothing) Then
            Return False
        End If

        If workXfrm.Offset IsNot Nothing AndAlso answerXfrm.Offset IsNot Nothing Then
            If workXfrm.Offset.X < answerXfrm.Offset.X - permissibleRange OrElse workXfrm.Offset.X > answerXfrm.Offset.X + permissibleRange Then
                Return False
            End If

            If workXfrm.Offset.Y < answerXfrm.Offset.Y - permissibleRange OrElse workXfrm.Offset.Y > answerXfrm.Offset.Y + permissibleRange Then
                Return False
            End If
        End If
        If (workXfrm.Extents Is Nothing) Xor (answerXfrm.Extents Is Nothing) Then
            Return False
        End If

        If workXfrm.Extents IsNot Nothing AndAlso answerXfrm.Extents IsNot Nothing Then
            If workXfrm.Extents.Cx < answerXfrm.Extents.Cx - permissibleRange OrElse workXfrm.Extents.Cx > answerXfrm.Extents.Cx + permissibleRange Then
                Return False
            End If

            If workXfrm.Extents.Cy < answerXfrm.Extents.Cy - permissibleRange OrElse workXfrm.Extents.Cy > answerXfrm.Extents.Cy + permissibleRange Then
                Return False
            End If
        End If

        Return True
    End Function

End Class
