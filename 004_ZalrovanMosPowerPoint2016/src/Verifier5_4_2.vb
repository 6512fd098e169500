' Checks the background picture fill of one titled slide in the worked document alone. VerifyInner
' walks from the slide's background properties to the blip fill and its blip, and recognizes the
' image by the byte length of its package part stream. It then requires tile settings of top-left
' alignment, no flip, zero offsets and ratios of exactly 100000.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier5_4_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "はじめに"

    ' 背景画像ファイルサイズ
    Private Shared ReadOnly MeanImageSizes As New List(Of Long) From {
        2729 'ココア
    }

    Protected Overrides Function VerifyInner() As Boolean

        Dim oWorkSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If oWorkSlide Is Nothing OrElse oWorkSlide.CommonSlideData.Background Is Nothing Then
            Return False
        ElseIf oWorkSlide.CommonSlideData.Background.BackgroundProperties Is Nothing Then
            Return False
        ElseIf oWorkSlide.CommonSlideData.Background.BackgroundProperties.BlipFill Is Nothing Then
            Return False
        End If
        Dim blip As Blip = oWorkSlide.CommonSlideData.Background.BackgroundProperties.BlipFill.Blip

        If blip Is Nothing Then
            Return False
        End If

        Dim length As Long
        ' The stream is opened only to read its length, and Using disposes it right away.
        Using oStream As System.IO.Stream = blip.ImagePart.PackagePart.GetStream()
            length = oStream.Length
        End Using

        '設定してある画像が想定していた画像サイズと異なる場合、異なる画像と判断する
        If Not MeanImageSizes.Contains(length) Then
            Return False
        End If

        Dim oTile As Tile = oWorkSlide.CommonSlideData.Background.BackgroundProperties.BlipFill.Tile

        ' A blip fill without a tile element fails, so a stretched picture fill does not pass.
        If oTile Is Nothing Then
            Return False
        ElseIf oTile.Alignment <> DocumentFormat.OpenXml.Drawing.RectangleAlignmentValues.TopLeft Then
            Return False
        ElseIf oTile.Flip <> DocumentFormat.OpenXml.Drawing.TileFlipValues.None Then
            Return False
        ElseIf oTile.HorizontalOffset <> 0 Then
            ' Offsets and ratios must equal their values exactly; no tolerance applies to the tile
            ' settings.
            Return False
        ElseIf oTile.HorizontalRatio <> 100000 Then
            Return False
        ElseIf oTile.VerticalOffset <> 0 Then
            Return False
        ElseIf oTile.VerticalRatio <> 100000 Then
            Return False
        End If

        Return True
    End Function
End Class
