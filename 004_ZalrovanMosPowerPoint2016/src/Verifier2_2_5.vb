' Checks that the work slide titled MeanTitleText holds a horizontal text box whose text is
' exactly TargetText and whose bounds lie wholly inside a fixed rectangle. VerifyInner finds the
' shape and tests its text-box flag and text direction. It then builds the shape's rectangle with
' GetShapeRectangle and tests that rectangle against Tolerance.
Imports System.Drawing
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Public Class Verifier2_2_5
    Inherits AbstractPresentationDocumentVerifier


    Private Const MeanTitleText As String = "新制度"

    ' ボックス内のテキスト
    Private Const TargetText As String = "新年度より開始"

    ' 移動位置の許容誤差
    Private Shared _tolerance As System.Drawing.Rectangle

    ''' <summary>
    ''' Built on first use: a default Rectangle is empty, so the first read fills the shared field
    ''' with the fixed bounds, and later reads reuse it.
    ''' </summary>
    Private ReadOnly Property Tolerance As System.Drawing.Rectangle
        Get
            If _tolerance.IsEmpty Then
                _tolerance = System.Drawing.Rectangle.FromLTRB(6776581, 5386192, 11436263, 6826685)
            End If
            Return _tolerance
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As Slide =
            WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If workSlide Is Nothing Then
            Return False
        End If

        Dim workSlideTree As Presentation.ShapeTree = workSlide.ShapeTree

        ' 指定テキストを持つシェイプを検索
        Dim targetShape As Shape =
            workSlideTree.FirstOrDefault(Function(sp) sp.Text.Equals(TargetText))

        ' Equals requires the whole shape text to match, unlike a substring search.
        If targetShape Is Nothing Then
            Return False
        End If

        If targetShape.NonVisualShapeProperties Is Nothing OrElse
            targetShape.NonVisualShapeProperties.NonVisualShapeDrawingProperties Is Nothing OrElse
            targetShape.NonVisualShapeProperties.NonVisualShapeDrawingProperties.TextBox = False Then
            ' The shape must be flagged as a text box, not just a shape with text in it.
            Return False
        End If

        ' テキストの縦方向がなしかどうか
        If targetShape.TextBody Is Nothing OrElse
            targetShape.TextBody.BodyProperties Is Nothing OrElse
            targetShape.TextBody.BodyProperties.Vertical <>
                OpenXmlDrawing.TextVerticalValues.Horizontal Then
            Return False
        End If

        ' シェイプの移動位置を確認
        If targetShape.ShapeProperties Is Nothing OrElse
            targetShape.ShapeProperties.Transform2D Is Nothing Then
            Return False
        End If

        Dim shapeArea As System.Drawing.Rectangle =
            GetShapeRectangle(targetShape.ShapeProperties.Transform2D)

        ' Contains needs the whole shape inside the bounds, edges included. An offset of (7000000,
        ' 5500000) with extents (1000000, 500000) gives right 8000000 and bottom 6000000. That
        ' lies inside 6776581 to 11436263 across and 5386192 to 6826685 down, so it passes.
        If Tolerance.Contains(shapeArea) = False Then
            Return False
        End If

        Return True
    End Function

    ' 図形の位置と大きさから矩形座標を取得する
    Private Function GetShapeRectangle(xfrm As Transform2D) As System.Drawing.Rectangle
        ' Right and bottom are the offset plus the extent. CInt throws OverflowException if any
        ' value is outside the Int32 range.
        Return System.Drawing.Rectangle.FromLTRB(CInt(xfrm.Offset.X), CInt(xfrm.Offset.Y),
                                  CInt(xfrm.Offset.X + xfrm.Extents.Cx),
                                  CInt(xfrm.Offset.Y + xfrm.Extents.Cy))
    End Function

End Class
