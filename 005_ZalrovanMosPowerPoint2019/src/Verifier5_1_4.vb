' Checks that the slide found by its title has a background picture fill whose embedded image has
' an expected byte length and whose tiling is the plain default. VerifyInner walks the background
' chain and returns False at each missing link, then reads the image part's stream length, then
' inspects the tile settings, so the first failed check ends the method.
Imports System.Collections.Generic
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper


''' <summary>
''' 5-1-4 「香りを楽しむworkshop」スライドの背景のテクスチャに「花束」が設定されていることを検証します
''' </summary>
''' <remarks></remarks>
Public Class Verifier5_1_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "香りを楽しむworkshop"

    Private Shared ReadOnly MeanImageSizes As New List(Of Long) From {3953}

    Protected Overrides Function VerifyInner() As Boolean
        ' 「香りを楽しむworkshop」スライドを取得
        Dim slide As Presentation.Slide = MyBase.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' スライドの背景のテクスチャが「花束」柄であることを検証
        If slide Is Nothing _
            OrElse slide.CommonSlideData.Background Is Nothing _
            OrElse slide.CommonSlideData.Background.BackgroundProperties Is Nothing _
            OrElse slide.CommonSlideData.Background.BackgroundProperties.BlipFill Is Nothing Then
            Return False
        End If

        Dim blip As Drawing.Blip = slide.CommonSlideData.Background.BackgroundProperties.BlipFill.Blip

        If blip Is Nothing Then
            Return False
        End If

        ' The image is identified only by its stream length, so any picture whose byte count
        ' appears in MeanImageSizes, for example 3953, passes.
        Dim size As Long
        Using imageStream = blip.ImagePart.PackagePart.GetStream
            size = imageStream.Length
        End Using

        If Not MeanImageSizes.Contains(size) Then
            Return False
        End If

        ' タイルの設定を検証
        Dim tile = slide.CommonSlideData.Background.BackgroundProperties.BlipFill.Tile

        ' DrawingML ratios are in thousandths of a percent, so 100000 means the tile is drawn at
        ' 100% scale with zero offset; a fill that has no Tile element fails.
        If tile Is Nothing _
            OrElse tile.Alignment <> DocumentFormat.OpenXml.Drawing.RectangleAlignmentValues.TopLeft _
            OrElse tile.Flip <> DocumentFormat.OpenXml.Drawing.TileFlipValues.None _
            OrElse tile.HorizontalOffset <> 0 _
            OrElse tile.HorizontalRatio <> 100000 _
            OrElse tile.VerticalOffset <> 0 _
            OrElse tile.VerticalRatio <> 100000 Then

            Return False
        End If

        Return True
    End Function
End Class
