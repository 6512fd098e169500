' Compares the work presentation with the answer in two steps. First, the slide size type is
' compared through the base helper IsSameVal_OpenXmlSimpleType. Second, the position and size of
' the first picture on the slide titled 千年の都「京都」 are compared. Offset X and Y and extents Cx and
' Cy must equal the answer's exactly, with no tolerance.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Diagram = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports DocA = DocumentFormat.OpenXml.Drawing
Imports DocAD = DocumentFormat.OpenXml.Drawing.Diagrams

Public Class Verifier3_5_1
    Inherits AbstractPresentationDocumentVerifier


    Protected Overrides Function VerifyInner() As Boolean
        ' 引き取り手順1： スライドサイズが「ワイド画面 (16:9)」に設定されていることを確認
        Dim wSize = Me.WorkDocument.Document.PresentationPart.Presentation.SlideSize
        Dim aSize = Me.AnswerDocument.Document.PresentationPart.Presentation.SlideSize
        If Not MyBase.IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.EnumValue(Of DocumentFormat.OpenXml.Presentation.SlideSizeValues))(wSize.Type, aSize.Type, Nothing) Then Return False

        ' 引き取り手順2：スライド10内にある図形の配置が、回答ファイルと一致していることを確認
        Dim wS = Me.WorkDocument.Slides.GetBySlideTitle("千年の都「京都」") ' 10
        If wS Is Nothing Then Return False
        Dim aSlide = Me.AnswerDocument.Slides.GetBySlideTitle("千年の都「京都」")

        ' The null-conditional makes a work slide with no Pictures collection return False on the
        ' next line instead of throwing.
        Dim wPic = wS.ShapeTree.Pictures?.FirstOrDefault()
        If wPic Is Nothing Then Return False
        Dim aPic = aSlide.ShapeTree.Pictures.FirstOrDefault()

        Dim wXfrm = wPic.ShapeProperties.Transform2D 'A:xfrm
        Dim aXfrm = aPic.ShapeProperties.Transform2D
        If Not wXfrm.Offset.X = aXfrm.Offset.X Then Return False
        If Not wXfrm.Offset.Y = aXfrm.Offset.Y Then Return False
        If Not wXfrm.Extents.Cx = aXfrm.Extents.Cx Then Return False
        If Not wXfrm.Extents.Cy = aXfrm.Extents.Cy Then Return False

        Return True
    End Function

End Class
