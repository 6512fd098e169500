' Checks the slide master of the work document only; the answer document is not consulted. There
' must be exactly one master. It must have a layout named MeanTitleText. That layout's shape named
' Content Placeholder 2 must have a solid fill of scheme color Background1 with no luminance
' modifiers.
Imports System.Linq
Imports System.Xml.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' 5.6.3 グラフの書式を変更する（系列のマーカーを変更する、目盛間隔の最小値を変更する）
''' </summary>
Public Class Verifier5_6_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "タイトルとコンテンツ"

    Protected Overrides Function VerifyInner() As Boolean

        'スライドマスターが存在し、レイアウト名が「タイトルとコンテンツ」となっている
        'im,スライドマスター１つしかない
        Dim slideMasters = WorkDocument.SlideMasters
        If slideMasters.Count <> 1 Then
            Return False
        End If
        Dim slideMaster = slideMasters.FirstOrDefault
        ' The null-conditional operator makes slideLayout Nothing when no layout has that name,
        ' which the next check turns into False.
        Dim slideLayout = slideMaster.Source.SlideMasterPart.SlideLayoutParts.FirstOrDefault(Function(sp) sp.SlideLayout.CommonSlideData.Name IsNot Nothing AndAlso sp.SlideLayout.CommonSlideData.Name.Value.Equals(MeanTitleText))?.SlideLayout
        If slideLayout Is Nothing Then
            Return False
        End If

        'コンテンツ プレースホルダーの塗りつぶしの色が「白、背景1」である
        Dim placeHolder As DocumentFormat.OpenXml.Presentation.Shape = slideLayout.CommonSlideData.ShapeTree.Descendants(Of DocumentFormat.OpenXml.Presentation.Shape).FirstOrDefault(
            Function(p) p.NonVisualShapeProperties IsNot Nothing AndAlso
            p.NonVisualShapeProperties.NonVisualDrawingProperties IsNot Nothing AndAlso
            p.NonVisualShapeProperties.NonVisualDrawingProperties.Name.Value.Equals("Content Placeholder 2"))
        ' Any missing link, whether no placeholder, no shape properties or no solidFill, leaves
        ' solidFill as Nothing.
        Dim solidFill As SolidFill = placeHolder?.ShapeProperties?.Elements(Of SolidFill).FirstOrDefault()
        ' The non-short-circuit And evaluates all three conditions. A tinted or shaded variant of
        ' Background1 carries lumMod or lumOff children and therefore fails.
        If solidFill Is Nothing OrElse solidFill.SchemeColor Is Nothing OrElse
            Not (solidFill.SchemeColor.Val.Value.Equals(SchemeColorValues.Background1) And
                    solidFill.SchemeColor.Descendants(Of LuminanceOffset).Count = 0 And
                    solidFill.SchemeColor.Descendants(Of LuminanceModulation).Count = 0) Then
            Return False
        End If
        Return True
    End Function

End Class
