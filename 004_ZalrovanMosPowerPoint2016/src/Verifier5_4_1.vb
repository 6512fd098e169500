' Checks one named ellipse on one titled slide: the work shape must have its aspect-ratio lock on,
' and its position and size must match the answer shape. VerifyInner finds the slide and the shape
' by name in each document. It walks down to the NoChangeAspect flag of the work shape and
' requires it to be True. It then passes both transforms to IsSameTransform2D. That function
' compares offset X and Y and extent width and height, each within permissibleRange.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Dml = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing

Public Class Verifier5_4_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "Recycle（リサイクル）の流れ"
    ''' <summary>
    ''' Shape name that GetShapeByName looks up in both shape trees.
    ''' </summary>
    Private Const MeanShapeName As String = "楕円 6"

    Protected Overrides Function VerifyInner() As Boolean
        'Recycle(リサイクル)の流れスライド内の楕円6について
        'オートシェイプが位置とサイズを保ったままになっている
        Dim oWorkSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If oWorkSlide Is Nothing Then
            Return False
        End If
        Dim oAnsSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        Dim oWorkShape As Shape = oWorkSlide.ShapeTree.GetShapeByName(MeanShapeName)
        Dim oAnsShape As Shape = oAnsSlide.ShapeTree.GetShapeByName(MeanShapeName)

        ' Each link to the aspect-ratio lock is checked in turn, so a shape without shape locks or
        ' without the NoChangeAspect attribute fails just as a lock set to False does.
        If oWorkShape Is Nothing Then
            Return False
        ElseIf oWorkShape.NonVisualShapeProperties Is Nothing Then
            Return False
        ElseIf oWorkShape.NonVisualShapeProperties.NonVisualShapeDrawingProperties Is Nothing Then
            Return False
        ElseIf oWorkShape.NonVisualShapeProperties.NonVisualShapeDrawingProperties.ShapeLocks Is Nothing Then
            Return False
        ElseIf oWorkShape.NonVisualShapeProperties.NonVisualShapeDrawingProperties.ShapeLocks.NoChangeAspect Is Nothing Then
            Return False
        ElseIf Not oWorkShape.NonVisualShapeProperties.NonVisualShapeDrawingProperties.ShapeLocks.NoChangeAspect.Value Then
            Return False
        End If

        '設置位置及び設置データのチェック
        If oWorkShape.ShapeProperties Is Nothing Then
            Return False
        ElseIf oWorkShape.ShapeProperties.Transform2D Is Nothing Then
            Return False
        ElseIf Not IsSameTransform2D(oWorkShape.ShapeProperties.Transform2D,
                                     oAnsShape.ShapeProperties.Transform2D) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Offsets and extents are matched by presence first and then within permissibleRange,
    ''' inclusive, which defaults to 1800: an answer X of 1000000 accepts work X from 998200 to
    ''' 1001800.
    ''' </summary>
    Private Function IsSameTransform2D(workXfrm As Dml.Transform2D,
                                       answerXfrm As Dml.Transform2D,
                                       Optional permissibleRange As Long = 1800) As Boolean
        ' A transform present on only one side fails at once.
        If (workXfrm Is Nothing) <> (answerXfrm Is Nothing) Then
            Return False
        ElseIf (workXfrm Is Nothing) AndAlso (answerXfrm Is Nothing) Then
            '両方ともに設定されていない場合、一致とする
            Return True
        End If

        ' Offset presence must match; when both offsets are missing, the position check is
        ' skipped.
        If (workXfrm.Offset Is Nothing) <> (answerXfrm.Offset Is Nothing) Then
            Return False
        End If
        If (workXfrm.Offset IsNot Nothing) AndAlso (answerXfrm.Offset IsNot Nothing) Then
            ' X is checked before Y, and the first coordinate outside its range ends the
            ' comparison.
            If (workXfrm.Offset.X < answerXfrm.Offset.X - permissibleRange OrElse answerXfrm.Offset.X + permissibleRange < workXfrm.Offset.X) Then
                Return False
            ElseIf (workXfrm.Offset.Y < answerXfrm.Offset.Y - permissibleRange OrElse answerXfrm.Offset.Y + permissibleRange < workXfrm.Offset.Y) Then
                Return False
            End If
        End If

        ' Extents follow the same presence and tolerance rules as offsets, checking width and then
        ' height.
        If (workXfrm.Extents Is Nothing) <> (answerXfrm.Extents Is Nothing) Then
            Return False
        End If
        If (workXfrm.Extents IsNot Nothing) AndAlso (answerXfrm.Extents IsNot Nothing) Then
            If (workXfrm.Extents.Cx < answerXfrm.Extents.Cx - permissibleRange OrElse answerXfrm.Extents.Cx + permissibleRange < workXfrm.Extents.Cx) Then
                Return False
            ElseIf (workXfrm.Extents.Cy < answerXfrm.Extents.Cy - permissibleRange OrElse answerXfrm.Extents.Cy + permissibleRange < workXfrm.Extents.Cy) Then
                Return False
            End If
        End If

        Return True
    End Function

End Class
