' Checks an embedded worksheet object on one titled slide of the worked document alone, without
' reading the answer document. VerifyInner finds the slide by title, takes its first graphic
' frame, walks down to the Fallback branch of the alternate content, and takes the first OLE
' object there and then the first picture inside it. The picture's transform must put its X offset
' near OffsetX and make its width and height one and a half times the OLE object's image width and
' height, each within PermissionRange. Any missing link in this chain fails the check.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Pml = DocumentFormat.OpenXml.Presentation
Imports Dml = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing

''' <summary>
''' <para>「参考　国別ワイン情報」スライドにおいて、埋め込みオブジェクトとして"Workbook内容.xlsx"が貼り付けられている</para>
''' <para>Documentに組み込まれた「Workbook内容.xlsx」に記載されたグラフを含まないExcel画像が</para>
''' <para>「Effectslide」レイアウトの表示範囲の下半分に収まるように</para>
''' <para>サイズ及び位置を設定する</para>
''' </summary>
Public Class Verifier5_3_3
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Title that GetBySlideTitle uses to find the slide; no such slide fails the check.
    ''' </summary>
    Private Const MeanTitleText As String = "参考　国別ワイン情報"
    ''' <summary>
    ''' Expected X offset of the picture, accepted within PermissionRange either way.
    ''' </summary>
    Private Const OffsetX As Long = 2340000
    Private Const OffsetY As Long = 2479674
    Private Const EXtentsCx As Long = 7586673
    Private Const EXtentsCy As Long = 2843414
    ''' <summary>
    ''' Tolerance on both sides of every expected value; the comparisons are strict, so values
    ''' exactly expected minus or plus 1800 still pass.
    ''' </summary>
    Private Const PermissionRange As Long = 1800

    ' Excel画像のサイズ
    Private Shared ReadOnly MeanImageSizes As New List(Of Long) From {
        24968
    }

    Protected Overrides Function VerifyInner() As Boolean

        Dim oWorkSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If oWorkSlide Is Nothing Then
            Return False
        End If
        Dim oGraphicFrame As GraphicFrame = oWorkSlide.GraphicFrames.FirstOrDefault
        If oGraphicFrame Is Nothing Then
            Return False
        ElseIf oGraphicFrame.Graphic Is Nothing Then
            Return False
        ElseIf oGraphicFrame.Graphic.GraphicData Is Nothing Then
            Return False
        ElseIf oGraphicFrame.Graphic.GraphicData.AlternateContent Is Nothing Then
            Return False
        ElseIf oGraphicFrame.Graphic.GraphicData.AlternateContent.Fallback Is Nothing Then
            Return False
        End If

        Dim oAltFallback As OpenXml.AlternateContentFallback = oGraphicFrame.Graphic.GraphicData.AlternateContent.Fallback
        If oAltFallback Is Nothing Then
            Return False
        End If
        ' Only the first OLE object in the fallback content is examined.
        Dim oOleObj As Pml.OleObject = oAltFallback.Source.Elements(Of Pml.OleObject).FirstOrDefault
        If oOleObj Is Nothing Then
            Return False
        End If

        ' String.Equals is ordinal and case-sensitive, so only the exact name Worksheet passes.
        If Not oOleObj.Name.Value.Equals("Worksheet") Then      ' workbook の場合は、Worksheet
            Return False
        End If

        Dim oPicture1 As Pml.Picture = oOleObj.Elements(Of Pml.Picture).FirstOrDefault
        If oPicture1 Is Nothing Then
            Return False
        End If

        ' The raw picture element is wrapped so its shape properties and Transform2D can be read
        ' through the wrapper types.
        Dim oPicture2 As New Picture(WorkDocument, oPicture1)
        If oPicture2.ShapeProperties Is Nothing Then
            Return False
        End If

        Dim xfrm As Dml.Transform2D = oPicture2.ShapeProperties.Transform2D

        If xfrm.Offset Is Nothing Then
            Return False
        ElseIf (xfrm.Offset.X < OffsetX - PermissionRange OrElse OffsetX + PermissionRange < xfrm.Offset.X) Then
            Return False
        End If
        If xfrm.Extents Is Nothing Then
            Return False
        End If
        Dim width As Long = oOleObj.ImageWidth.Value
        ' Width must be 1.5 times the OLE image width, within PermissionRange (1800) either way.
        ' VB "/" divides as floating point, so width 1000001 expects 1500001.5 and accepts
        ' 1498201.5 to 1501801.5.
        If (xfrm.Extents.Cx < (width * 15) / 10 - PermissionRange OrElse (width * 15) / 10 + PermissionRange < xfrm.Extents.Cx) Then
            Return False
        End If
        Dim height As Long = oOleObj.ImageHeight.Value
        ' Height follows the width rule: ImageHeight 2000000 expects 3000000 and accepts 2998200
        ' to 3001800.
        If (xfrm.Extents.Cy < (height * 15) / 10 - PermissionRange OrElse (height * 15) / 10 + PermissionRange < xfrm.Extents.Cy) Then
            Return False
        End If


        Return True
    End Function

End Class
