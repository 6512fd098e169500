Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier2_7_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Both the work and the answer files are searched for the slide with this exact title.
    ''' </summary>
    Const MeanSlideTitle = "ヨガの呼吸法"

    ''' <summary>
    ''' Passes when the first picture on the titled slide sits at the same position and size as the
    ''' first picture on the answer's slide. The comparison uses IsSameTransform2D with its default
    ''' tolerance of 1800 per coordinate.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If slide Is Nothing Then
            Return False
        End If
        ' Precondition: the answer file has a slide with this title, and that slide has a picture
        ' with shape properties. Only the work side is null-checked.
        Dim answerSlide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ' Only the first picture on each slide is compared.
        Dim workPicture = slide.ShapeTree.Pictures?.FirstOrDefault()
        If workPicture Is Nothing Then
            Return False
        End If
        Dim answerPicture = answerSlide.ShapeTree.Pictures.FirstOrDefault()

        ' A picture without shape properties fails, because there is no transform to compare.
        Dim workXfrm = workPicture.ShapeProperties
        If workXfrm Is Nothing Then
            Return False
        End If
        Dim answerXfrm = answerPicture.ShapeProperties

        '座標を比較する。
        If Me.IsSameTransform2D(workXfrm.Transform2D, answerXfrm.Transform2D) = False Then
            Return False
        End If



        Return True
    End Function


    ''' <summary>
    ''' Xfrmの座標について許容範囲内であるかをチェックします。
    ''' </summary>
    ''' <param name="workXfrm">チェック対象Xfrm</param>
    ''' <param name="answerXfrm">正解Xfrm</param>
    ''' <param name="permissibleRange">許容可能な範囲</param>
    ''' <returns></returns>
    Private Function IsSameTransform2D(ByVal workXfrm As Transform2D, ByVal answerXfrm As Transform2D, Optional ByVal permissibleRange As Long = 1800) As Boolean
        '存在する or 存在しない
        If (workXfrm Is Nothing Xor answerXfrm Is Nothing) Then
            ' Xor is true when exactly one transform is missing, which fails. When both are
            ' missing, the next branch treats the pair as a match without comparing position or
            ' size.
            Return False
        ElseIf (workXfrm Is Nothing AndAlso answerXfrm Is Nothing) Then
            Return True
        ElseIf (workXfrm.Offset Is Nothing Xor answerXfrm.Offset Is Nothing) Then
            Return False
        End If

        ' Reached only when both offsets exist or both are missing; when both are missing, the
        ' position check is skipped. Each value passes when it lies within permissibleRange of the
        ' answer, inclusive at both ends. With answer X 100000 and range 1800, work X from 98200
        ' to 101800 passes and 101801 fails.
        If (workXfrm.Offset IsNot Nothing AndAlso answerXfrm.Offset IsNot Nothing) Then
            ''位置を確認
            '横左端位置
            If (workXfrm.Offset.X < answerXfrm.Offset.X - permissibleRange) OrElse
                 (answerXfrm.Offset.X + permissibleRange < workXfrm.Offset.X) Then
                Return False
            End If
            '縦上端位置
            If (workXfrm.Offset.Y < answerXfrm.Offset.Y - permissibleRange) OrElse
                 (answerXfrm.Offset.Y + permissibleRange < workXfrm.Offset.Y) Then
                Return False
            End If
        End If
        ''サイズを確認
        If (workXfrm.Extents Is Nothing Xor answerXfrm.Extents Is Nothing) Then
            Return False
        End If
        ' Extents follow the same rule as offsets: absence on one side only fails, and absence on
        ' both sides skips the size check. Cx and Cy use the same inclusive range.
        If (workXfrm.Extents IsNot Nothing AndAlso answerXfrm.Extents IsNot Nothing) Then
            '横のサイズ
            If (workXfrm.Extents.Cx < answerXfrm.Extents.Cx - permissibleRange) OrElse
                 (answerXfrm.Extents.Cx + permissibleRange < workXfrm.Extents.Cx) Then
                Return False
            End If
            '縦のサイズ
            If (workXfrm.Extents.Cy < answerXfrm.Extents.Cy - permissibleRange) OrElse
                 (answerXfrm.Extents.Cy + permissibleRange < workXfrm.Extents.Cy) Then
                Return False
            End If
        End If
        ' Reached when each pair that is present matched within range.
        Return True
    End Function
End Class
