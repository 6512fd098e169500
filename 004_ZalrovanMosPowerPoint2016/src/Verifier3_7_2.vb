' Grades a task where a video is inserted on the slide with a fixed title. The work slide must
' exist and hold at least one entry in its shape tree's Pictures collection. The first entry's
' Transform2D must lie within the IsSameTransform2D tolerance of the first picture on the
' same-titled answer slide. Unlike the image task, no embedded bytes are checked, only position
' and size, and each missing link returns False before the comparison.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing

Public Class Verifier3_7_2
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Slides in both documents are found with GetBySlideTitle rather than by centered title, so
    ''' this text must match the slide title exactly.
    ''' </summary>
    Const MeanSlideTitle As String = "撮影動画"
    Protected Overrides Function VerifyInner() As Boolean
        ' 統合文書
        Dim workSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If workSlide Is Nothing Then
            Return False
        End If

        ' 模範文書
        Dim answerSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        '動画オプジェクト
        Dim workShapeTree = workSlide.ShapeTree
        If workShapeTree.Pictures Is Nothing Then
            Return False
        End If

        ' An empty collection fails here; otherwise FirstOrDefault below would yield Nothing.
        If workShapeTree.Pictures.Count() = 0 Then
            Return False
        End If

        Dim wrkPicture As Presentation.Picture = workShapeTree.Pictures().FirstOrDefault()
        If wrkPicture Is Nothing Then
            Return False
        End If

        ' Only the first picture of the answer slide is used as the reference, whatever else the
        ' slide holds.
        Dim ansPicture As Presentation.Picture = answerSlide.ShapeTree().Pictures().FirstOrDefault()

        '動画のサイズは一致すること
        If wrkPicture.ShapeProperties Is Nothing Then
            Return False
        End If
        Dim xfrm = wrkPicture.ShapeProperties.Transform2D

        Dim answerXfrm = ansPicture.ShapeProperties.Transform2D

        ' 模範文書のOffset、Extendsのサイズと比べて、サイズ範囲内であれば、成功とする
        ' 判定基準１の5mm相当以内の差異である
        If Not Me.IsSameTransform2D(xfrm, answerXfrm) Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' 模範文書のTransform2Dと比べて、サイズ範囲内であれば、成功とする
    ''' 成功とする判定基準１の「5mm相当以内」の差異である
    ''' PowerPointの仕様上では、1cm ≈ 360000emu
    ''' よって、5mm ≈ 180000emu です。
    ''' </summary>
    ''' <param name="workXfrm">統合文書のTransform2D</param>
    ''' <param name="answerXfrm">模範文書のTransform2D</param>
    ''' <returns>検証結果</returns>
    ''' <remarks>
    ''' 図形サイズとスライドサイズの関係よって、実際5mmでなく、
    ''' 模範文書と統合文書におけるサイズが同じになる
    ''' </remarks>
    Private Function IsSameTransform2D(workXfrm As Transform2D, answerXfrm As Transform2D, Optional permissibleRange As Long = 1800) As Boolean
        ' 両方とも設定していないでの場合、検証成功とする
        If workXfrm Is Nothing Xor answerXfrm Is Nothing Then
            Return False
        End If

        ' Both transforms absent counts as a match; the case with only one absent was already
        ' rejected above.
        If workXfrm Is Nothing AndAlso answerXfrm Is Nothing Then
            Return True
        End If

        ' 判定基準１の5mm相当以内の差異である
        If workXfrm.Offset Is Nothing Xor answerXfrm.Offset Is Nothing Then
            Return False
        End If

        ' 両方とも設定している場合
        If workXfrm.Offset IsNot Nothing AndAlso answerXfrm.Offset IsNot Nothing Then
            ' 模範文書のサイズ範囲内であれば、成功とする
            If workXfrm.Offset.X < answerXfrm.Offset.X - permissibleRange OrElse
               answerXfrm.Offset.X + permissibleRange < workXfrm.Offset.X Then
                ' The band is inclusive: answer X = 500000 with range 1800 accepts work X from
                ' 498200 through 501800, and 501801 fails here.
                Return False
            End If
            If workXfrm.Offset.Y < answerXfrm.Offset.Y - permissibleRange OrElse
               answerXfrm.Offset.Y + permissibleRange < workXfrm.Offset.Y Then
                Return False
            End If
        End If

        ' If both offsets are missing the position check was skipped, and extents are then held to
        ' the same rule that exactly one side missing fails.
        If workXfrm.Extents Is Nothing Xor answerXfrm.Extents Is Nothing Then
            Return False
        End If
        ' 両方とも設定している場合
        If workXfrm.Extents IsNot Nothing AndAlso answerXfrm.Extents IsNot Nothing Then
            ' 模範文書のサイズ範囲内であれば、成功とする
            If workXfrm.Extents.Cx < answerXfrm.Extents.Cx - permissibleRange OrElse
               answerXfrm.Extents.Cx + permissibleRange < workXfrm.Extents.Cx Then
                Return False
            End If
            ' Height Cy gets the same inclusive tolerance as width, so a video stretched
            ' vertically beyond permissibleRange fails even when its width matches.
            If workXfrm.Extents.Cy < answerXfrm.Extents.Cy - permissibleRange OrElse
               answerXfrm.Extents.Cy + permissibleRange < workXfrm.Extents.Cy Then
                Return False
            End If
        End If
        Return True
    End Function
End Class
