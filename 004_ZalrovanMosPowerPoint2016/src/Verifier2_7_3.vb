' Compares the position and size of the first picture, and of the shape containing MeanShapeText,
' on the slide titled MeanSlideTitle against the same elements in the answer document. VerifyInner
' locates each element in both documents, reads their Transform2D values and passes each pair to a
' comparison helper with a tolerance of 1800 on every coordinate. The picture must match in all
' four values. The shape's horizontal offset may instead fall anywhere between LeftPosition and
' RightPosition. The first failing check ends verification with False.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier2_7_3
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' スライドタイトル
    ''' </summary>
    Private Const MeanSlideTitle As String = "こんな人におすすめ"

    ''' <summary>
    ''' 図形検索文字列
    ''' </summary>
    Private Const MeanShapeText As String = "まずは体験！"

    ''' <summary>
    ''' 左寄せの座標。
    ''' </summary>
    Private Const LeftPosition As Long = 913774

    ''' <summary>
    ''' 右寄せの座標。
    ''' </summary>
    Private Const RightPosition As Long = 2026787

    ''' <summary>
    ''' 文書を検証します。
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ''指定されたタイトルのスライドを取得
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ''対象スライドが存在しない場合
        If workSlide Is Nothing Then
            Return False
        End If

        ''比較解答文書の対象スライドを取得
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ''ビデオを取得
        Dim workVideo As Picture = workSlide.ShapeTree.Pictures?.FirstOrDefault()

        ''ビデオが存在しない場合
        If workVideo Is Nothing Then
            Return False
        End If

        ''解答ビデオを取得
        Dim answerVideo As Picture = answerSlide.ShapeTree.Pictures.FirstOrDefault

        Dim workVideoProperties As ShapeProperties = workVideo.ShapeProperties
        If workVideoProperties Is Nothing Then
            Return False
        End If

        ' Only the work side is tested for missing slide, picture or properties; answer-side
        ' values are read directly.
        Dim answerVideoProperties As ShapeProperties = answerVideo.ShapeProperties

        ' The picture's transform is compared on both offset axes and both extents, each with the
        ' same tolerance.
        Dim workXfrm As Transform2D = workVideoProperties.Transform2D
        Dim answerXfrm As Transform2D = answerVideoProperties.Transform2D

        ''Xfrm要素の検証
        If IsSameTransform2DInVideo(workXfrm, answerXfrm, 1800) = False Then
            Return False
        End If

        ''指定された文字列を含む図形を取得
        Dim workShape As Shape = workSlide.GetShapeByText(MeanShapeText, True)

        ''対象図形が存在しない場合
        If workShape Is Nothing Then
            Return False
        End If

        ''比較解答文書の対象図形を取得
        Dim answerShape As Shape = answerSlide.GetShapeByText(MeanShapeText, True)

        Dim workShapeProperties As ShapeProperties = workShape.ShapeProperties
        If workShapeProperties Is Nothing Then
            Return False
        End If

        Dim answerShapeProperties As ShapeProperties = answerShape.ShapeProperties

        ' The shape uses the looser comparison, which lets its X offset differ from the answer as
        ' long as it stays inside the fixed left-right range.
        Dim workXfrm2 As Transform2D = workShapeProperties.Transform2D
        Dim answerXfrm2 As Transform2D = answerShapeProperties.Transform2D

        ''Xfrm要素の検証
        If IsSameTransform2DInShape(workXfrm2, answerXfrm2, 1800) = False Then
            Return False
        End If

        ' Both the picture and the shape matched their answer counterparts within tolerance.
        Return True

    End Function

    ''' <summary>
    ''' Transform2Dが同じかどうか。
    ''' </summary>
    Private Function IsSameTransform2DInVideo(ByVal workXfrm As Transform2D, ByVal answerXfrm As Transform2D, Optional ByVal permissibleRange As Long = 1800) As Boolean
        ' A transform present on only one side is a mismatch, while absence on both sides counts
        ' as a match. The same rule is applied separately to Offset and to Extents below.
        If ((workXfrm Is Nothing) Xor (answerXfrm Is Nothing)) Then
            Return False
        End If

        If (workXfrm Is Nothing) AndAlso (answerXfrm Is Nothing) Then
            Return True
        End If

        If ((workXfrm.Offset Is Nothing) Xor (answerXfrm.Offset Is Nothing)) Then
            Return False
        End If

        If (workXfrm.Offset IsNot Nothing) AndAlso (answerXfrm.Offset IsNot Nothing) Then
            ' A coordinate passes when the work value lies in the inclusive window from answer
            ' minus range to answer plus range. For example, answer X 10000 with range 1800
            ' accepts 8200 through 11800, and 11801 fails.
            If (workXfrm.Offset.X < answerXfrm.Offset.X - permissibleRange) OrElse (answerXfrm.Offset.X + permissibleRange < workXfrm.Offset.X) Then
                Return False
            End If

            If (workXfrm.Offset.Y < answerXfrm.Offset.Y - permissibleRange) OrElse (answerXfrm.Offset.Y + permissibleRange < workXfrm.Offset.Y) Then
                Return False
            End If
        End If

        If ((workXfrm.Extents Is Nothing) Xor (answerXfrm.Extents Is Nothing)) Then
            Return False
        End If

        ' Width and height use the same inclusive window as the offset.
        If (workXfrm.Extents IsNot Nothing) AndAlso (answerXfrm.Extents IsNot Nothing) Then
            If (workXfrm.Extents.Cx < answerXfrm.Extents.Cx - permissibleRange) OrElse (answerXfrm.Extents.Cx + permissibleRange < workXfrm.Extents.Cx) Then
                Return False
            End If

            If (workXfrm.Extents.Cy < answerXfrm.Extents.Cy - permissibleRange) OrElse (answerXfrm.Extents.Cy + permissibleRange < workXfrm.Extents.Cy) Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Transform2Dが同じかどうか。
    ''' </summary>
    Private Function IsSameTransform2DInShape(ByVal workXfrm As Transform2D, ByVal answerXfrm As Transform2D, Optional ByVal permissibleRange As Long = 1800) As Boolean
        ' Unlike the video comparison, Offset and Extents presence is not compared pairwise here;
        ' only a work transform lacking both is rejected.
        If ((workXfrm Is Nothing) Xor (answerXfrm Is Nothing)) Then
            Return False
        End If

        If (workXfrm Is Nothing) AndAlso (answerXfrm Is Nothing) Then
            Return True
        End If

        If (workXfrm.Offset Is Nothing) AndAlso (workXfrm.Extents Is Nothing) Then
            Return False
        End If

        ' Y offset, height and width are checked first with the strict tolerance window.
        If (workXfrm.Offset.Y < answerXfrm.Offset.Y - permissibleRange) OrElse (answerXfrm.Offset.Y + permissibleRange < workXfrm.Offset.Y) Then
            Return False
        End If

        If (workXfrm.Extents.Cy < answerXfrm.Extents.Cy - permissibleRange) OrElse (answerXfrm.Extents.Cy + permissibleRange < workXfrm.Extents.Cy) Then
            Return False
        End If

        If (workXfrm.Extents.Cx < answerXfrm.Extents.Cx - permissibleRange) OrElse (answerXfrm.Extents.Cx + permissibleRange < workXfrm.Extents.Cx) Then
            Return False
        End If

        ' X is checked last and has a fallback: outside the tolerance window it still passes if
        ' LeftPosition <= X <= RightPosition. For example, with answer X 1500000, a work X of
        ' 913774 is far off but equals LeftPosition and passes, while 2026788 exceeds
        ' RightPosition and fails.
        If (workXfrm.Offset.X < answerXfrm.Offset.X - permissibleRange) OrElse (answerXfrm.Offset.X + permissibleRange < workXfrm.Offset.X) Then
            If (workXfrm.Offset.X < LeftPosition) OrElse (RightPosition < workXfrm.Offset.X) Then
                Return False
            End If
        End If

        Return True
    End Function
End Class
