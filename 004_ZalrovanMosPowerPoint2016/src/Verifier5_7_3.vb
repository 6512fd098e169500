' Checks a picture and the layout of every object on the slide titled MeanSlideTitle against the
' answer presentation. The first picture on the work slide must hold an image part whose stored
' byte length appears in MeanImageSizes. Its position and size must match the answer slide's first
' picture within a tolerance. The whole shape tree is then compared pairwise by position, so the
' two slides need the same object count and each object must sit within tolerance of its
' counterpart. IsSameTransform2D supplies the tolerance comparison for both steps.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier5_7_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "おもなハワイ諸島"
    Private Shared ReadOnly MeanImageSizes As New List(Of Long) _
        (New Long() {5591})

    Protected Overrides Function VerifyInner() As Boolean
        ' スライドの取得 -----------------------------------------------------'
        Dim workSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If (workSlide Is Nothing) Then
            Return False
        End If
        Dim answerSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ' 比較オブジェクトの取得 -----------------------------------------------'
        ' 図の取得
        Dim workShapeTree As ShapeTree = workSlide.ShapeTree
        If (workShapeTree.Pictures Is Nothing) OrElse
            (workShapeTree.Pictures.Count = 0) Then
            Return False
        End If
        ' 最初にヒットした図で比較
        ' - 1枚ごと検証するよりも、雑だろうけど一括で
        Dim workPic As Picture = workShapeTree.Pictures.FirstOrDefault
        If (workPic Is Nothing) Then
            Return False
        End If
        ' 正答
        Dim answerPic As Picture = answerSlide.ShapeTree.Pictures.FirstOrDefault

        ' 値の検証：図 ---------------------------------------------------------'
        Dim workBlipFill As BlipFill = workPic.BlipFill
        If (workBlipFill Is Nothing) Then
            Return False
        End If
        Dim workBlip As Drawing.Blip = workBlipFill.Blip
        If (workBlip Is Nothing) Then
            Return False
        End If
        Dim workImgPart As OpenXml.Packaging.ImagePart = workBlip.ImagePart
        If (workImgPart Is Nothing) Then
            Return False
        End If
        Dim workLength As Long
        ' The length is the byte size of the stored image data in the package, not its pixel size,
        ' so this check identifies the image file itself rather than how it is displayed.
        Using workStream As System.IO.Stream = workImgPart.PackagePart.GetStream
            workLength = workStream.Length
        End Using
        If (MeanImageSizes.Contains(workLength) = False) Then
            Return False
        End If

        ' 図のサイズ
        If (workPic.ShapeProperties Is Nothing) Then
            Return False
        End If
        Dim workXfrm As Drawing.Transform2D = workPic.ShapeProperties.Transform2D
        Dim answerXfrm As Drawing.Transform2D = answerPic.ShapeProperties.Transform2D
        If Not (IsSameTransform2D(workXfrm, answerXfrm)) Then
            Return False
        End If

        ' 値の検証：図形を含む全オブジェクト ----------------------------------'
        ' オブジェクト数
        Dim workShapes As IEnumerable(Of Presentation.Shape) = workSlide.ShapeTree
        Dim answerShapes As IEnumerable(Of Presentation.Shape) = answerSlide.ShapeTree
        ' Counting enumerates each shape tree. Objects are then matched by index, so an extra or
        ' missing object fails here before any geometry is compared.
        If (workShapes.Count <> answerShapes.Count) Then
            Return False
        End If

        ' オブジェクトの範囲：図形など
        For i As Integer = 0 To (workShapes.Count - 1)
            Dim workShape As Presentation.Shape = workShapes.ElementAtOrDefault(i)
            Dim answerShape As Presentation.Shape = answerShapes.ElementAtOrDefault(i)
            ' A shape with no shape properties is skipped only when its counterpart also has none;
            ' having them on one side alone fails.
            If ((workShape.ShapeProperties Is Nothing) Xor (answerShape.ShapeProperties Is Nothing)) Then
                Return False
            ElseIf ((workShape.ShapeProperties Is Nothing) AndAlso (answerShape.ShapeProperties Is Nothing)) Then
                Continue For
            End If
            Dim workShapeXfrm As Drawing.Transform2D = workShape.ShapeProperties.Transform2D
            Dim answerShapeXfrm As Drawing.Transform2D = answerShape.ShapeProperties.Transform2D
            If Not IsSameTransform2D(workShapeXfrm, answerShapeXfrm) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Treats two transforms as equal when both are absent, or when offset X, Y and extents Cx, Cy
    ''' each lie within permissibleRange of the answer value, inclusive. An offset or extents block
    ''' missing on both sides is skipped, and one missing on only one side fails. For example, with
    ''' the default of 1800 and an answer Cx of 3000000, a work Cx from 2998200 to 3001800 passes
    ''' and 3001801 fails.
    ''' </summary>
    Private Function IsSameTransform2D(ByVal workXfrm As Drawing.Transform2D,
                                       ByVal answerXfrm As Drawing.Transform2D,
                                       Optional ByVal permissibleRange As Long = 1800) As Boolean
        If ((workXfrm Is Nothing) Xor (answerXfrm Is Nothing)) Then
            Return False
        ElseIf ((workXfrm Is Nothing) AndAlso (answerXfrm Is Nothing)) Then
            Return True
        End If

        ' 座標
        If ((workXfrm.Offset Is Nothing) Xor (answerXfrm.Offset Is Nothing)) Then
            Return False
        ElseIf ((workXfrm.Offset IsNot Nothing) AndAlso (answerXfrm.Offset IsNot Nothing)) Then
            '' X座標
            If (workXfrm.Offset.X < (answerXfrm.Offset.X - permissibleRange)) OrElse
                ((answerXfrm.Offset.X + permissibleRange) < workXfrm.Offset.X) Then
                Return False
            End If
            '' Y座標
            If (workXfrm.Offset.Y < (answerXfrm.Offset.Y - permissibleRange)) OrElse
                ((answerXfrm.Offset.Y + permissibleRange) < workXfrm.Offset.Y) Then
                Return False
            End If
        End If

        ' 大きさ
        If ((workXfrm.Extents Is Nothing) Xor (answerXfrm.Extents Is Nothing)) Then
            Return False
        ElseIf ((workXfrm.Extents IsNot Nothing) AndAlso (answerXfrm.Extents IsNot Nothing)) Then
            ' 幅
            If (workXfrm.Extents.Cx < (answerXfrm.Extents.Cx - permissibleRange)) OrElse
                ((answerXfrm.Extents.Cx + permissibleRange) < workXfrm.Extents.Cx) Then
                Return False
            End If
            ' 高さ
            If (workXfrm.Extents.Cy < (answerXfrm.Extents.Cy - permissibleRange)) OrElse
                ((answerXfrm.Extents.Cy + permissibleRange) < workXfrm.Extents.Cy) Then
                Return False
            End If
        End If

        Return True
    End Function
End Class
