' Compares the fill, outline and glow of a named shape on the slide titled MeanTitleText with the
' same shape in the answer document. VerifyInner reads the solid fill colour, the outline width
' and outline colour, then the glow radius and glow colour, returning False at the first
' difference. Every colour goes through IsSameSchemeColor. That function treats the scheme colour
' and each of its modifiers as optional, but presence and value must match between the two files.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
'''4.2.2
'''「概要」のスライドの「コンテンツ プレースホルダ 2」の塗りつぶし、枠線、光彩が正解と一致することを検査する。
'''</summary>
Public Class Verifier4_2_2
    Inherits AbstractPresentationDocumentVerifier

    Const MeanTitleText As String = "概要"
    Const MeanShapeName As String = "コンテンツ プレースホルダ 2"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' The shape is found by name in both documents; only the work shape's absence is handled
        ' here.
        Dim workShape As Presentation.Shape = workSlide.ShapeTree.GetShapeByName(MeanShapeName)
        If workShape Is Nothing Then
            Return False
        End If
        Dim answerShape As Presentation.Shape = answerSlide.ShapeTree.GetShapeByName(MeanShapeName)

        Dim workSolidFill As Drawing.SolidFill = workShape.ShapeProperties.SolidFill
        Dim answerSolidFill As Drawing.SolidFill = answerShape.ShapeProperties.SolidFill

        If IsSameSchemeColor(workSolidFill.SchemeColor, answerSolidFill.SchemeColor) = False Then
            Return False
        End If


        Dim workOutLine As Drawing.Outline = workShape.ShapeProperties.OutLine
        Dim answerOutLine As Drawing.Outline = answerShape.ShapeProperties.OutLine

        ' Outline width is compared directly, and the outline's solid fill must then carry the
        ' same scheme colour in both files.
        If workOutLine.Width <> answerOutLine.Width Then
            Return False
        End If

        If IsSameSchemeColor(workOutLine.SolidFill.SchemeColor, answerOutLine.SolidFill.SchemeColor) = False Then
            Return False
        End If

        Dim workEffectList As Drawing.EffectList = workShape.ShapeProperties.EffectList
        Dim answerEffectList As Drawing.EffectList = answerShape.ShapeProperties.EffectList

        ' The glow must have the same radius and the same scheme colour as the answer's.
        If workEffectList.Glow.Radius <> answerEffectList.Glow.Radius Then
            Return False
        End If

        If IsSameSchemeColor(workEffectList.Glow.SchemeColor, answerEffectList.Glow.SchemeColor) = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns True when both colours are Nothing and False when exactly one is. For two colours,
    ''' Value must match, and LuminanceModulation, LuminanceOffset, SaturationModulation and Alpha
    ''' must each be absent in both or present with equal values. For example, a work lumMod of
    ''' 75000 against an answer with none fails at the Xor test, while both lacking it moves on to
    ''' LuminanceOffset.
    ''' </summary>
    Private Function IsSameSchemeColor(workSchemeColor As Drawing.SchemeColor, answerSchemeColor As Drawing.SchemeColor) As Boolean

        If (workSchemeColor Is Nothing) Xor (answerSchemeColor Is Nothing) Then
            Return False
        End If

        If answerSchemeColor IsNot Nothing Then
            If workSchemeColor.Value <> answerSchemeColor.Value Then
                Return False
            End If

            ' Is binds tighter than Xor in Visual Basic, so this is true exactly when one side has
            ' the modifier and the other does not.
            If (workSchemeColor.LuminanceModulation Is Nothing Xor answerSchemeColor.LuminanceModulation Is Nothing) Then
                Return False
            End If
            If answerSchemeColor.LuminanceModulation IsNot Nothing Then
                If workSchemeColor.LuminanceModulation.Value <> answerSchemeColor.LuminanceModulation.Value Then
                    Return False
                End If
            End If

            If (workSchemeColor.LuminanceOffset Is Nothing Xor answerSchemeColor.LuminanceOffset Is Nothing) Then
                Return False
            End If
            If answerSchemeColor.LuminanceOffset IsNot Nothing Then
                If workSchemeColor.LuminanceOffset.Value <> answerSchemeColor.LuminanceOffset.Value Then
                    Return False
                End If
            End If


            If (workSchemeColor.SaturationModulation Is Nothing Xor answerSchemeColor.SaturationModulation Is Nothing) Then
                Return False
            End If
            If answerSchemeColor.SaturationModulation IsNot Nothing Then
                If workSchemeColor.SaturationModulation.Value <> answerSchemeColor.SaturationModulation.Value Then
                    Return False
                End If
            End If

            If (workSchemeColor.Alpha Is Nothing Xor answerSchemeColor.Alpha Is Nothing) Then
                Return False
            End If
            If answerSchemeColor.Alpha IsNot Nothing Then
                If workSchemeColor.Alpha.Value <> answerSchemeColor.Alpha.Value Then
                    Return False
                End If
            End If

        End If

        Return True

    End Function

End Class
