' Checks the picture styling on the work presentation's slide found by the title constant. The
' first picture must carry a saturation amount of 200000 in a blip extension, use
' rounded-rectangle geometry, and have a 76200-wide, square-capped outline filled with hex EAEAEA.
' It must also have an orthographic-front 3D camera. Checks run in order and the first failure
' returns False, so each null test guards the property reads after it.
Imports Zalrovan.Mos.Mos2016.Core
Imports DocumentFormat.OpenXml

Public Class Verifier5_5_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "ペットは家族！"
    ''' <summary>
    ''' 検証の実装
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sl As PowerPoint2016Wrapper.Presentation.Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If sl Is Nothing Then
            Return False
        End If
        ' Only the first picture on the slide is inspected, and a slide with no picture fails
        ' here.
        Dim pic = sl.ShapeTree.Pictures.FirstOrDefault()
        If pic Is Nothing Then
            Return False
        End If
        Dim blipExtList = pic.BlipFill.Blip.BlipExtensionList

        ' blipExtの中のa:satModが200000か
        Dim blipExt = blipExtList.FirstOrDefault(Function(e) e.Source.Descendants(Of Office2010.Drawing.Saturation)().FirstOrDefault() IsNot Nothing)
        If blipExt Is Nothing Then
            Return False
        End If
        Dim satMod = blipExt.Source.Descendants(Of Office2010.Drawing.Saturation)().FirstOrDefault()
        ' DrawingML percentages count thousandths of a percent, so 200000 means 200% saturation.
        ' The value is compared as text, so it must match exactly.
        If satMod.SaturationAmount <> "200000" Then
            Return False
        End If

        Dim sp = pic.ShapeProperties
        If sp Is Nothing Then
            Return False
        End If

        ' プリセット図形の種類
        If sp.PresetGeometry Is Nothing OrElse Not sp.PresetGeometry.Source.Preset.InnerText.Equals("roundRect") Then
            Return False
        End If
        If sp.OutLine Is Nothing Then
            Return False
        End If
        ' 幅
        If sp.OutLine.Width <> 76200 Then
            Return False
        End If
        ' 形状の終点
        If sp.OutLine.Source.CapType Is Nothing Then
            Return False
        End If
        If sp.OutLine.Source.CapType.Value <> DocumentFormat.OpenXml.Drawing.LineCapValues.Square Then
            Return False
        End If
        ' 塗りつぶし
        If sp.OutLine.SolidFill Is Nothing Then
            Return False
        End If

        ' 色
        If sp.OutLine.SolidFill.RgbColorModelHex Is Nothing OrElse Not sp.OutLine.SolidFill.RgbColorModelHex.Value.Equals("EAEAEA") Then
            Return False
        End If
        '図形の回転
        Dim _scene = sp.Source.Elements(Of DocumentFormat.OpenXml.Drawing.Scene3DType)().FirstOrDefault()
        If _scene Is Nothing Then
            Return False
        End If

        If _scene.Camera Is Nothing Then
            Return False
        End If

        ' 回転を確認
        If _scene.Camera.Preset.Value <> DocumentFormat.OpenXml.Drawing.PresetCameraValues.OrthographicFront Then
            Return False
        End If
        Return True
    End Function

End Class
