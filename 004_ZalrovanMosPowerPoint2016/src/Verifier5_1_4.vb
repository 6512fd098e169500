' Checks that one slide, found by its title in both the work and answer presentations, has the
' same text formatting in its first text box. VerifyInner compares shape counts, then walks the
' first paragraph's runs in pairs by index, matching font size, capitalization and the effect list
' of each run. IsSameEffectList looks only at the outer shadow in that list: its alignment, blur,
' direction, distance, RGB colour and alpha. The first mismatch returns False and skips all
' further checks.
Imports DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Public Class Verifier5_1_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "香りを楽しむworkshop"

    Protected Overrides Function VerifyInner() As Boolean

        ' Both slides are looked up by the same constant title, so a work slide whose title text
        ' was changed is treated as missing.
        Dim workMeanSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        Dim answerMeanSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If workMeanSlide Is Nothing Then
            Return False
        End If

        ' Only the first shape flagged as a text box is compared on each side; any later text
        ' boxes are not examined.
        Dim workMeanTextBox = workMeanSlide.ShapeTree.FirstOrDefault(Function(s) s.IsTextBox)
        Dim answerMeanTextBox = answerMeanSlide.ShapeTree.FirstOrDefault(Function(s) s.IsTextBox)

        '  図形の数を一致
        If workMeanSlide.ShapeTree.Count <> answerMeanSlide.ShapeTree.Count Then
            Return False
        End If

        ' 文字数や改行位置が同じでも識別する
        ' ラン数同じ
        Dim workMainParagraph = workMeanTextBox.TextBody.Paragraphs.FirstOrDefault()
        Dim answerParagraph = answerMeanTextBox.TextBody.Paragraphs.FirstOrDefault()
        ' Equal run counts keep the index loop below within range for answerParagraph as well as
        ' for workMainParagraph.
        If workMainParagraph.Runs.Count <> answerParagraph.Runs.Count Then
            Return False
        End If

        For currentRunIndex As Integer = 0 To workMainParagraph.Runs.Count - 1
            ' 段落の設定値に、すべてランの設定がある
            Dim workMainRun = workMainParagraph.Runs(currentRunIndex)
            Dim answerRun = answerParagraph.Runs(currentRunIndex)

            '文字サイズ
            If workMainRun.RunProperties.FontSize <> answerRun.RunProperties.FontSize Then
                Return False
            End If

            '大文字　小文字
            If IsSameVal_OpenXmlSimpleType(workMainRun.RunProperties.Capital, answerRun.RunProperties.Capital, Nothing) = False Then
                Return False
            End If

            '文字の効果（影）
            If IsSameEffectList(workMainRun.RunProperties.EffectList, answerRun.RunProperties.EffectList) = False Then
                Return False
            End If
        Next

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

                ' 色
                If String.Equals(workOuterShadow.RgbColorModelHex?.Value, answerOuterShadow.RgbColorModelHex?.Value) = False Then
                    Return False
                End If
                '透明度
                Dim workAlpha = workOuterShadow.RgbColorModelHex?.Alpha
                Dim answerAlpha = answerOuterShadow.RgbColorModelHex?.Alpha
                If IsExistEither(workAlpha, answerAlpha) Then
                    Return False
                End If
                If answerAlpha IsNot Nothing AndAlso workAlpha.Value <> answerAlpha.Value Then
                    Return False
                End If

            End If

        End If

        Return True

    End Function

End Class
