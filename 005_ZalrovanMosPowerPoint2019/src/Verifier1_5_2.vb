' Checks a task that changes a shape's fill and outline colour. VerifyInner finds the shape whose
' text equals TargetTextBoxText on the slide titled MeanTitleText in both the work and answer
' documents, then passes the pair to IsSameShape. IsSameShape compares the fill, then whether an
' outline exists, then the outline's width and colour. Each colour comparison goes through
' IsSameSolidFill, which compares the scheme colour value and the optional luminance modulation
' and offset. Every check returns False on the first mismatch, so later properties are examined
' only when earlier ones agree.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing

''' <summary>
''' 1.5.2	塗りつぶしの色，枠線の色を変更しよう
''' </summary>
Public Class Verifier1_5_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "ペットがもたらす効果"

    Private Const TargetTextBoxText As String = "お客様の声"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlideFrom = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlideFrom Is Nothing Then
            Return False
        End If
        Dim answerSlideFrom = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        Dim workShapeFrom = workSlideFrom.ShapeTree.FirstOrDefault(Function(s) s.Text.Equals(TargetTextBoxText))
        If workShapeFrom Is Nothing Then
            Return False
        End If

        Dim answerShapeFrom = answerSlideFrom.ShapeTree.FirstOrDefault(Function(s) s.Text.Equals(TargetTextBoxText))


        '枠線色
        If Not IsSameShape(workShapeFrom, answerShapeFrom) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Shape properties missing on both sides count as a match and skip every later check, while
    ''' properties missing on only one side count as a mismatch.
    ''' </summary>
    Private Function IsSameShape(ByVal workShape As Shape, ByVal answerShape As Shape) As Boolean

        Dim workShapeProperty = workShape.ShapeProperties
        Dim answerShapeProperty = answerShape.ShapeProperties

        'ShapePrpoerty有無チェック
        If ((workShapeProperty Is Nothing) Xor (answerShapeProperty Is Nothing)) Then
            Return False
        ElseIf ((workShapeProperty Is Nothing) AndAlso (answerShapeProperty Is Nothing)) Then
            Return True
        End If

        '図形塗りつぶし色チェック
        If Not IsSameSolidFill(workShapeProperty.SolidFill, answerShapeProperty.SolidFill) Then
            Return False
        End If

        Dim workOutLine = workShapeProperty.OutLine
        Dim answerOutLine = answerShapeProperty.OutLine
        ' 枠線有無チェック
        If ((workOutLine Is Nothing) Xor (answerOutLine Is Nothing)) Then
            Return False
        End If

        ' This is reached only when both outlines exist or both are missing, and two missing
        ' outlines pass without any width or colour comparison.
        If ((workOutLine IsNot Nothing) AndAlso (answerOutLine IsNot Nothing)) Then
            '枠線の太さチェック
            If workOutLine.Width <> answerOutLine.Width Then
                Return False
            End If

            '枠線色チェック
            If Not IsSameSolidFill(workOutLine.SolidFill, answerOutLine.SolidFill) Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Each optional part follows one rule: present on only one side fails, and absent on both
    ''' sides passes. Missing scheme colours on both sides return True at once, so luminance is
    ''' never compared for fills that have no scheme colour.
    ''' </summary>
    Private Function IsSameSolidFill(ByVal workSolidFill As SolidFill, ByVal answerSolidFill As SolidFill) As Boolean

        '配置有無チェック
        If ((workSolidFill Is Nothing) Xor (answerSolidFill Is Nothing)) Then
            Return False
        ElseIf ((workSolidFill Is Nothing) AndAlso (answerSolidFill Is Nothing)) Then
            Return True
        End If

        Dim workColor = workSolidFill.SchemeColor
        Dim answerColor = answerSolidFill.SchemeColor
        If ((workColor Is Nothing) Xor (answerColor Is Nothing)) Then
            Return False
        ElseIf ((workColor Is Nothing) AndAlso (answerColor Is Nothing)) Then
            Return True
        End If

        '色指定チェック
        If workColor.Value <> answerColor.Value Then
            Return False
        End If

        '輝度
        If ((workColor.LuminanceModulation Is Nothing) Xor (answerColor.LuminanceModulation Is Nothing)) Then
            Return False
        End If

        If ((workColor.LuminanceModulation IsNot Nothing) AndAlso (answerColor.LuminanceModulation IsNot Nothing)) Then
            If workColor.LuminanceModulation.Value <> answerColor.LuminanceModulation.Value Then
                Return False
            End If
        End If

        '白基調
        If ((workColor.LuminanceOffset Is Nothing) Xor (answerColor.LuminanceOffset Is Nothing)) Then
            Return False
        End If

        If ((workColor.LuminanceOffset IsNot Nothing) AndAlso (answerColor.LuminanceOffset IsNot Nothing)) Then
            If workColor.LuminanceOffset.Value <> answerColor.LuminanceOffset.Value Then
                Return False
            End If
        End If

        Return True
    End Function

End Class
