' Checks that the shapes on the slide titled MeanSlideTitle sit where the answer's shapes do.
' VerifyInner pairs the shapes of the two shape trees by index. It passes each pair's Transform2D
' to IsSameTransform2D with a tolerance of 48920 EMU, which is about 1.36 mm at the
' 914400-per-inch scale noted below. Pairs where both shapes lack ShapeProperties are skipped.
Imports Zalrovan.Mos.Mos2016.Core
Imports P = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_6_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "リニューアルオープンキャンペーン1"

    ''' <summary>
    ''' メインの判定処理（判定対象について記述）<br/>
    ''' 必ず継承しなければいけないオーバーライドメソッドです。
    ''' </summary>
    ''' <returns>正答なら true を返却</returns>
    ''' <remarks>共通の判定処理は AbstractVerifier.IsSuccess に記述されています。</remarks>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As P.Slide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        If workSlide Is Nothing Then Return False

        Dim answerSlide As P.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        Dim workShape = workSlide.ShapeTree
        Dim answerShape = answerSlide.ShapeTree


        ' Shape counts must match exactly because shapes are paired by position, so an added or
        ' deleted shape fails.
        If workShape.Count <> answerShape.Count Then
            Return False
        End If

        Dim work As P.Shape
        Dim answer As P.Shape

        For count As Integer = 0 To workShape.Count - 1
            work = workShape(count)
            answer = answerShape(count)

            ' ShapeProperties missing on only one side fails; missing on both skips the pair.
            If (work.ShapeProperties Is Nothing Xor answer.ShapeProperties Is Nothing) Then
                Return False
            ElseIf (work.ShapeProperties Is Nothing AndAlso answer.ShapeProperties Is Nothing) Then
                Continue For
            End If

            If Not IsSameTransform2D(work.ShapeProperties.Transform2D, answer.ShapeProperties.Transform2D, 48920) Then
                Return False
            End If

        Next

        Return True
    End Function

    ''' <summary>
    ''' Each bound is inclusive. With answer X 1000000 and range 48920, a work X from 951080 to
    ''' 1048920 passes and 1048921 fails. Y, width Cx and height Cy are each checked the same way,
    ''' independently.
    ''' </summary>
    Private Function IsSameTransform2D(workXfrm As PowerPoint2016Wrapper.Drawing.Transform2D, answerXfrm As PowerPoint2016Wrapper.Drawing.Transform2D, Optional permissibleRange As Long = 1800) As Boolean
        If (workXfrm Is Nothing Xor answerXfrm Is Nothing) Then Return False
        If (workXfrm Is Nothing AndAlso answerXfrm Is Nothing) Then Return True

        ' 1インチが914400。1800で0.05mmほどのゆとりしかないので、適宜値の変更を行う。
        If (workXfrm.Offset Is Nothing Xor answerXfrm.Offset Is Nothing) Then Return False
        If (Not workXfrm.Offset Is Nothing AndAlso Not answerXfrm.Offset Is Nothing) Then
            If workXfrm.Offset.X < answerXfrm.Offset.X - permissibleRange OrElse answerXfrm.Offset.X + permissibleRange < workXfrm.Offset.X Then Return False
            If workXfrm.Offset.Y < answerXfrm.Offset.Y - permissibleRange OrElse answerXfrm.Offset.Y + permissibleRange < workXfrm.Offset.Y Then Return False
        End If

        If (workXfrm.Extents Is Nothing Xor answerXfrm.Extents Is Nothing) Then Return False
        If (Not workXfrm.Extents Is Nothing AndAlso Not answerXfrm.Extents Is Nothing) Then
            If workXfrm.Extents.Cx < answerXfrm.Extents.Cx - permissibleRange OrElse answerXfrm.Extents.Cx + permissibleRange < workXfrm.Extents.Cx Then Return False
            If workXfrm.Extents.Cy < answerXfrm.Extents.Cy - permissibleRange OrElse answerXfrm.Extents.Cy + permissibleRange < workXfrm.Extents.Cy Then Return False
        End If

        Return True
    End Function
End Class
