' Grades a task where a picture is placed on the slide with a fixed centered title. The work slide
' must exist, and the embedded image of its first picture must have one of the listed byte
' lengths. That picture's position and size must also match the first picture on the same-titled
' answer slide. VerifyInner walks slide, shape tree, picture, blip fill, blip and image part,
' returning False at the first missing link, then passes both Transform2D values to
' IsSameTransform2D.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Packaging

Public Class Verifier3_7_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Both the work and answer slides are looked up by this centered title, so it must match the
    ''' slide text exactly.
    ''' </summary>
    Const MeanSlideTitle As String = "Taro Yamadaの世界"
    ''' <summary>
    ''' 模範文書のサイズ
    ''' </summary>
    Private Shared ReadOnly MeanImageSizes As New List(Of Long) From {
        42684
    }

    Protected Overrides Function VerifyInner() As Boolean
        ' 統合文書
        Dim workSlide As Slide = Me.WorkDocument.Slides.GetByCenteredTitle(MeanSlideTitle)
        ' Without the titled slide in the work document nothing else can be checked, so the task
        ' fails.
        If workSlide Is Nothing Then
            Return False
        End If

        ' 模範文書
        Dim answerSlide = Me.AnswerDocument.Slides.GetByCenteredTitle(MeanSlideTitle)

        '画像オプジェクト
        Dim workShapeTree = workSlide.ShapeTree
        If workShapeTree.Pictures Is Nothing Then
            Return False
        End If

        If workShapeTree.Pictures.Count() = 0 Then
            Return False
        End If

        Dim wrkPicture As Presentation.Picture = workShapeTree.Pictures.FirstOrDefault()
        If wrkPicture Is Nothing Then
            Return False
        End If

        ' Only the first picture on each slide is compared; with several pictures, shape tree
        ' order decides which one is graded.
        Dim ansPicture As Presentation.Picture = answerSlide.ShapeTree.Pictures.FirstOrDefault()
        Dim wrkBlipFill As Presentation.BlipFill = wrkPicture.BlipFill
        If wrkBlipFill Is Nothing Then
            Return False
        End If
        Dim wrkBlip As Blip = wrkBlipFill.Blip

        If wrkBlip Is Nothing Then
            Return False
        End If

        ' 画像サイズ
        ' パワーポイントの中に、履歴を残すため、download.docxをdownload.pptxに進度したら、時間だけ変わる
        Dim wrkImagePart As ImagePart = wrkBlip.ImagePart
        ' The image part holds the embedded file bytes; a blip with no resolvable part counts as
        ' no image.
        If wrkImagePart Is Nothing Then
            Return False
        End If
        ' The stream Length is matched exactly against MeanImageSizes, so an image differing by
        ' even one byte from 42684 fails.
        Dim wrkImagePartSize As Long
        Using wrkImageStream = wrkImagePart.PackagePart.GetStream()
            wrkImagePartSize = wrkImageStream.Length
        End Using

        '画像のサイズは一致すること
        If Not MeanImageSizes.Contains(wrkImagePartSize) Then
            Return False
        End If

        ' 画像のサイズは一致すること
        If wrkPicture.ShapeProperties Is Nothing Then
            Return False
        End If
        Dim xfrm = wrkPicture.ShapeProperties.Transform2D

        Dim answerXfrm = ansPicture.ShapeProperties.Transform2D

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

        ' Reaching here with both Nothing means neither picture has a transform, which counts as a
        ' match.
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
                ' Bounds are inclusive: with answer X = 100000 and the default range 1800, work X
                ' from 98200 to 101800 passes, and 101801 returns False here.
                Return False
            End If
            If workXfrm.Offset.Y < answerXfrm.Offset.Y - permissibleRange OrElse
               answerXfrm.Offset.Y + permissibleRange < workXfrm.Offset.Y Then
                Return False
            End If
        End If

        ' When both offsets are missing, the position check above is skipped; extents follow the
        ' same rule, so two transforms with neither part still pass.
        If workXfrm.Extents Is Nothing Xor answerXfrm.Extents Is Nothing Then
            Return False
        End If
        ' 両方とも設定している場合
        If workXfrm.Extents IsNot Nothing AndAlso answerXfrm.Extents IsNot Nothing Then
            ' 模範文書のサイズ範囲内であれば、成功とする
            If workXfrm.Extents.Cx < answerXfrm.Extents.Cx - permissibleRange OrElse
               answerXfrm.Extents.Cx + permissibleRange < workXfrm.Extents.Cx Then
                ' Width Cx and height Cy use the same inclusive band as the offsets, so resizing
                ' by more than permissibleRange in either direction fails.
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
