' Checks that a named content placeholder on the slide with the given title is styled like the
' answer presentation's: solid fill colour, outline width and colour, and glow radius and colour.
' VerifyInner finds the slide by title and the shape by name in both documents. It then compares
' the property groups in order and returns False at the first difference. Fill, outline and glow
' colours all go through IsSameSchemeColor, so they follow the same matching rules.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' Task4
''' </summary>
Public Class Verifier4_2_1
    Inherits Mos2016.Core.AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "概要"
    ''' <summary>
    ''' The work shape must carry this exact name on the titled slide, so a placeholder under any
    ''' other name fails the check.
    ''' </summary>
    Private Const MeanShapeName As String = "コンテンツ プレースホルダ 2"

#Region "Intenal Methods"

    Protected Overrides Function VerifyInner() As Boolean
        '
        ' Slideを取得
        '
        Dim workSlide As Slide
        Dim answerSlide As Slide

        workSlide = Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        ' Only the work side is tested for absence; a missing slide in the work file gives False
        ' before the answer document is read.
        If workSlide Is Nothing Then Return False
        answerSlide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        '
        ' Shapeを取得
        '
        Dim workShape As Shape
        Dim answerShape As Shape

        workShape = workSlide.ShapeTree.GetShapeByName(MeanShapeName)
        If workShape Is Nothing Then Return False
        answerShape = answerSlide.ShapeTree.GetShapeByName(MeanShapeName)

        '
        ' Fillを比較
        '
        Dim workFill As SolidFill
        Dim answerFill As SolidFill

        workFill = workShape.ShapeProperties.SolidFill
        answerFill = answerShape.ShapeProperties.SolidFill

        ' Colours are compared as theme colour references plus their modifiers, not as resolved
        ' RGB values.
        If IsSameSchemeColor(workFill.SchemeColor, answerFill.SchemeColor) = False Then
            Return False
        End If

        '
        ' OutLineを比較
        '
        Dim workOutLine As Outline
        Dim answerOutLine As Outline

        workOutLine = workShape.ShapeProperties.OutLine
        ' The outline width is compared before the outline colour, and a mismatch in either fails.
        answerOutLine = answerShape.ShapeProperties.OutLine

        '幅
        If workOutLine.Width = answerOutLine.Width = False Then Return False
        '塗りつぶし（色）
        If IsSameSchemeColor(workOutLine.SolidFill.SchemeColor, answerOutLine.SolidFill.SchemeColor) = False Then
            Return False
        End If

        '
        ' EffectListを比較
        '
        Dim workEffectList As EffectList
        Dim answerEffectList As EffectList

        workEffectList = workShape.ShapeProperties.EffectList
        answerEffectList = answerShape.ShapeProperties.EffectList

        'グロー
        If workEffectList.Glow.Radius = answerEffectList.Glow.Radius = False Then Return False
        ' The glow radius and colour checks together require the same glow, so a matching radius
        ' with a different colour still fails.
        If IsSameSchemeColor(workEffectList.Glow.SchemeColor, answerEffectList.Glow.SchemeColor) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Compares two scheme colours and their optional modifiers, and counts both Nothing as equal.
    ''' Each modifier must be present on both sides or absent on both, and when present its value
    ''' must match. For example, if the answer has a luminance modulation and the work colour has
    ''' none, the Xor on that pair is True and the result is False, even though the base scheme
    ''' values agree.
    ''' </summary>
    Private Function IsSameSchemeColor(ByVal workSchemeColor As SchemeColor, ByVal answerSchemeColor As SchemeColor) As Boolean
        If (workSchemeColor Is Nothing) Xor (answerSchemeColor Is Nothing) Then Return False

        ' After the Xor test, a non-null answerSchemeColor means workSchemeColor is non-null too,
        ' so both can be dereferenced. The same reasoning covers each modifier pair below.
        If answerSchemeColor IsNot Nothing Then
            If workSchemeColor.Value <> answerSchemeColor.Value Then Return False
            If (workSchemeColor.LuminanceModulation Is Nothing) Xor (answerSchemeColor.LuminanceModulation Is Nothing) Then Return False
            If (answerSchemeColor.LuminanceModulation IsNot Nothing) AndAlso (workSchemeColor.LuminanceModulation.Value <> answerSchemeColor.LuminanceModulation.Value) Then Return False
            If (workSchemeColor.LuminanceOffset Is Nothing) Xor (answerSchemeColor.LuminanceOffset Is Nothing) Then Return False
            If (answerSchemeColor.LuminanceOffset IsNot Nothing) AndAlso (workSchemeColor.LuminanceOffset.Value <> answerSchemeColor.LuminanceOffset.Value) Then Return False
            If (workSchemeColor.SaturationModulation Is Nothing) Xor (answerSchemeColor.SaturationModulation Is Nothing) Then Return False
            If (answerSchemeColor.SaturationModulation IsNot Nothing) AndAlso (workSchemeColor.SaturationModulation.Value <> answerSchemeColor.SaturationModulation.Value) Then Return False
            If (workSchemeColor.Alpha Is Nothing) Xor (answerSchemeColor.Alpha Is Nothing) Then Return False
            If (answerSchemeColor.Alpha IsNot Nothing) AndAlso (workSchemeColor.Alpha.Value <> answerSchemeColor.Alpha.Value) Then Return False
        End If

        Return True
    End Function

#End Region

End Class
