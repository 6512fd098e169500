' Finds the shape whose text equals the text-box constant on the slide with the title constant, in
' both documents, and compares their formatting. IsSameShape compares the shape properties: first
' the solid fill, then the outline width and the outline's solid fill. IsSameSolidFill, used for
' both fills, compares the scheme color value and its luminance modulation and offset. An element
' present on only one side fails, one missing on both sides counts as equal, and one present on
' both has its values compared.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier1_4_3
    Inherits AbstractPresentationDocumentVerifier
    'この見出しのスライドの
    Private Const MeanTitleText As String = "アンケート"

    'このテキストのテキストボックスを
    Private Const TargetTextBoxText As String = "好みのワインは何ですか？"

    ''' <summary>
    ''' 指定されたスライド番号の設定を検証する
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '1.「アンケート」というタイトルのスライドを選択

        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        '2. スライドの｢好みのワインは何ですか？｣の色が緑の60%に変更されていることを確認

        'スライドのシェイプコレクションを取得
        Dim workShapes = workSlide.ShapeTree
        'シェイプコレクションから該当のシェイプを取得
        Dim workShape = workShapes.FirstOrDefault(Function(s) s.Text.Equals(TargetTextBoxText))
        If workShape Is Nothing Then Return False


        'スライドのシェイプコレクションを取得
        Dim answerShapes = answerSlide.ShapeTree
        'シェイプコレクションから該当のシェイプを取得
        Dim answerShape = answerShapes.FirstOrDefault(Function(s) s.Text.Equals(TargetTextBoxText))

        Return IsSameShape(workShape, answerShape)

    End Function


    ''' <summary>
    ''' Returns True as soon as both sides lack shape properties, so fill and outline are not
    ''' examined in that case.
    ''' </summary>
    Private Function IsSameShape(ByVal workShape As Shape, ByVal answerShape As Shape) As Boolean

        '1. スライドの｢好みのワインは何ですか？｣の線の色が緑の25%に変更されていることを確認
        Dim workShapeProperties = workShape.ShapeProperties
        Dim answerShapeProperties = answerShape.ShapeProperties

        If (workShapeProperties Is Nothing) Xor (answerShapeProperties Is Nothing) Then Return False
        'どちらも持っていないなら同等
        If workShapeProperties Is Nothing AndAlso answerShapeProperties Is Nothing Then
            Return True
        End If

        If Not IsSameSolidFill(workShapeProperties.SolidFill, answerShapeProperties.SolidFill) Then Return False

        ' An outline missing on both sides skips the width and fill comparison and passes.
        If (workShapeProperties.OutLine Is Nothing) Xor (answerShapeProperties.OutLine Is Nothing) Then Return False
        If workShapeProperties.OutLine IsNot Nothing AndAlso answerShapeProperties.OutLine IsNot Nothing Then
            'シェイプの枠の太さが異なる場合はNG
            If workShapeProperties.OutLine.Width <> answerShapeProperties.OutLine.Width Then Return False

            If Not IsSameSolidFill(workShapeProperties.OutLine.SolidFill, answerShapeProperties.OutLine.SolidFill) Then Return False

        End If

        Return True

    End Function

    Private Function IsSameSolidFill(ByVal workSolidFill As Drawing.SolidFill, ByVal answerSolidFill As Drawing.SolidFill) As Boolean

        If (workSolidFill Is Nothing) Xor (answerSolidFill Is Nothing) Then Return False
        'どちらも持っていないなら同等
        If workSolidFill Is Nothing AndAlso answerSolidFill Is Nothing Then Return True

        ' Only scheme colors are compared: when neither fill uses a scheme color, this returns
        ' True without looking at any other color kind.
        Dim workColor = workSolidFill.SchemeColor
        Dim answerColor = answerSolidFill.SchemeColor

        If (workColor Is Nothing) Xor (answerColor Is Nothing) Then Return False
        'どちらも持っていないなら同等
        If workColor Is Nothing AndAlso answerColor Is Nothing Then Return True

        'カラーの種類が異なると
        If workColor.Value <> answerColor.Value Then Return False

        'ルミナンスモジュレーションの値が異なれば
        If (workColor.LuminanceModulation Is Nothing) Xor (answerColor.LuminanceModulation Is Nothing) Then Return False
        If workColor.LuminanceModulation IsNot Nothing AndAlso answerColor.LuminanceModulation IsNot Nothing Then
            If workColor.LuminanceModulation.Value <> answerColor.LuminanceModulation.Value Then Return False
        End If

        'ルミナンスオフセットの値が異なれば
        If (workColor.LuminanceOffset Is Nothing) Xor (answerColor.LuminanceOffset Is Nothing) Then Return False
        If workColor.LuminanceOffset IsNot Nothing AndAlso answerColor.LuminanceOffset IsNot Nothing Then
            If workColor.LuminanceOffset.Value <> answerColor.LuminanceOffset.Value Then Return False
        End If

        Return True

    End Function

End Class
