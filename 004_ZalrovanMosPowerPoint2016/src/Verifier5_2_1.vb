' Checks that the cloud shapes on a slide found by title have the same outer shadow as in the
' answer presentation. VerifyInner requires the same number of cloud shapes on both sides and then
' compares the effect list of the first cloud on each side only. IsSameEffectList compares the
' outer shadow's alignment, blur, direction, distance and rotate-with-shape flag. It then compares
' the colour, which may be a scheme colour or an RGB hex value, together with its alpha. Any
' difference returns False at once.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports DocumentFormat.OpenXml.Drawing

Public Class Verifier5_2_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "今年の旅は「上高地」"

    Protected Overrides Function VerifyInner() As Boolean

        ' 見出しに設定されている内容を比較
        Dim workMeanSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If workMeanSlide Is Nothing Then
            Return False
        End If
        Dim answerMeanSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ' スタイルは片方のオートシェイプだけで検証を行う
        Dim workShapes As IEnumerable(Of Presentation.Shape) = workMeanSlide.ShapeTree.GetByPresetGeometry(DocumentFormat.OpenXml.Drawing.ShapeTypeValues.Cloud)
        Dim answerShapes As IEnumerable(Of Presentation.Shape) = answerMeanSlide.ShapeTree.GetByPresetGeometry(DocumentFormat.OpenXml.Drawing.ShapeTypeValues.Cloud)

        If workShapes.Count <> answerShapes.Count Then
            Return False
        End If

        ' Only the first cloud on each side is compared, so a style applied only to later clouds
        ' is not seen here.
        If IsSameEffectList(workShapes.FirstOrDefault.ShapeProperties.EffectList, answerShapes.FirstOrDefault.ShapeProperties.EffectList) = False Then
            Return False
        End If

        Return True

    End Function

    Private Function IsSameEffectList(workEffectList As Drawing.EffectList, answerEffectList As Drawing.EffectList) As Boolean

        ' 片方しかない
        If IsExistEither(workEffectList, answerEffectList) Then
            Return False
        End If

        If answerEffectList IsNot Nothing Then
            Dim workOuterShadow As Drawing.OuterShadow = workEffectList.OuterShadow
            Dim answerOuterShadow As Drawing.OuterShadow = answerEffectList.OuterShadow
            ' 片方しかない
            If IsExistEither(workOuterShadow, answerOuterShadow) Then
                Return False
            End If
            If answerOuterShadow IsNot Nothing Then
                '調整
                If workOuterShadow.Alignment <> answerOuterShadow.Alignment Then
                    Return False
                End If
                'ぼかし
                If workOuterShadow.BlurRadius <> answerOuterShadow.BlurRadius Then
                    Return False
                End If
                '角度
                If workOuterShadow.Direction <> answerOuterShadow.Direction Then
                    Return False
                End If
                '距離
                If workOuterShadow.Distance <> answerOuterShadow.Distance Then
                    Return False
                End If
                '図形に合わせて回転
                If workOuterShadow.RotateWithShape Xor answerOuterShadow.RotateWithShape Then
                    Return False
                End If
                ' 色は SchemeColor か RgbColorModelHex のどちらか
                If IsExistEither(workOuterShadow.SchemeColor, answerOuterShadow.SchemeColor) Then
                    Return False
                End If
                If workOuterShadow.SchemeColor IsNot Nothing Then
                    ' SchemeColor の場合
                    Dim workSchemeColor = workOuterShadow.SchemeColor
                    Dim answerSchemeColor = answerOuterShadow.SchemeColor
                    If workSchemeColor.Value <> answerSchemeColor.Value Then
                        Return False
                    End If
                    If IsExistEither(workSchemeColor.Alpha, answerSchemeColor.Alpha) Then
                        Return False
                    End If
                    If workSchemeColor.Alpha IsNot Nothing Then
                        ' Alpha is compared only when present; a shadow with no alpha on both
                        ' sides passes this step.
                        If workSchemeColor.Alpha.Value <> answerSchemeColor.Alpha.Value Then
                            Return False
                        End If
                    End If
                End If

                If IsExistEither(workOuterShadow.RgbColorModelHex, answerOuterShadow.RgbColorModelHex) Then
                    Return False
                End If
                ' RgbColorModelHex の場合
                If answerOuterShadow.RgbColorModelHex IsNot Nothing Then
                    Dim workRbgColorModelHex = workOuterShadow.RgbColorModelHex
                    Dim answerRgbColorModelHex = answerOuterShadow.RgbColorModelHex
                    ' String.Equals here is ordinal and case-sensitive, so FF0000 and ff0000 are
                    ' treated as different colours.
                    If String.Equals(workRbgColorModelHex.Value, answerRgbColorModelHex.Value) = False Then
                        Return False
                    End If
                    If IsExistEither(workRbgColorModelHex.Alpha, answerRgbColorModelHex.Alpha) Then
                        Return False
                    End If
                    If workRbgColorModelHex.Alpha IsNot Nothing Then
                        If workRbgColorModelHex.Alpha.Value <> answerRgbColorModelHex.Alpha.Value Then
                            Return False
                        End If
                    End If
                End If
            End If

        End If

        Return True

    End Function
End Class
