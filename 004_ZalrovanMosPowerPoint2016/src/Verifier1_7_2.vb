' Checks the first picture on the slide titled by MeanTitleText for the required outline and 3-D
' camera. Its line must have width 57150 with round caps. Its shape properties must also contain a
' scene whose camera preset is orthographic front.
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

''' <summary>
''' スライド「モニター募集」の写真の図形効果を「太い枠線」の「ソフトな丸」に設定する
''' </summary>
Public Class Verifier1_7_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "モニター募集"

    ''' <summary>
    ''' 作成者テストで実行する検定処理
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        'タイトル・テキストにスライドを取得
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If

        '対象となる図形を取得
        Dim targetPicture As PowerPoint2016Wrapper.Presentation.Picture = workSlide.ShapeTree.Pictures()?.FirstOrDefault()
        If targetPicture Is Nothing Then
            Return False
        End If

        'シェイププロパティ
        Dim targetSp As PowerPoint2016Wrapper.Presentation.ShapeProperties = targetPicture.ShapeProperties
        If targetSp Is Nothing OrElse
                targetSp.OutLine Is Nothing OrElse
                targetSp.OutLine.Width <> 57150 OrElse
                targetSp.OutLine.Source.CapType Is Nothing OrElse
                targetSp.OutLine.Source.CapType.Value <> LineCapValues.Round Then
            Return False
        End If

        '3D設定 
        Dim targetScene3DType = targetSp.Source.Elements(Of Scene3DType)().FirstOrDefault
        If targetScene3DType Is Nothing OrElse
                targetScene3DType.Camera Is Nothing OrElse
                targetScene3DType.Camera.Preset.Value <> PresetCameraValues.OrthographicFront Then
            Return False
        End If

        Return True

    End Function

End Class
