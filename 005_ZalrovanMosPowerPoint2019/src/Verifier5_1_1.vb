' Checks that one shape on a titled slide in the learner's presentation carries the same theme
' style references as the matching shape in the answer presentation. VerifyInner finds the slide
' by title in both documents, takes the shape at index 2 of each shape tree and hands their
' ShapeStyle objects to IsSameStyle. IsSameStyle walks the line, fill, effect and font references
' in that order and returns False at the first difference. Each reference and its scheme color
' must be present on both sides or absent on both, and present scheme colors must have equal
' values.
Imports Zalrovan.Mos.Mos2016.Core
Imports DocumentFormat.OpenXml
Imports P = DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Public Class Verifier5_1_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Slide title looked up in both the work and the answer document, so the answer file must
    ''' carry a slide with exactly this title.
    ''' </summary>
    Private Const MeanSliteTitle As String = "香りを楽しむworkshop"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSliteTitle)
        ' A learner file without a slide of this title fails at once, before any shape is read.
        If workSlide Is Nothing Then
            Return False
        End If

        ' The same index is used on both sides, so the check relies on the styled shape sitting at
        ' the same position in both shape trees.
        Dim workShape As Shape = workSlide.ShapeTree(2)
        Dim answerShape As Shape = answerSlide.ShapeTree(2)

        If Not IsSameStyle(workShape.ShapeStyle, answerShape.ShapeStyle) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Each of the four style references is checked in the same way: presence must agree, then
    ''' scheme color presence must agree, then scheme color values must be equal. Two absent
    ''' references count as equal and the check moves on to the next reference.
    ''' </summary>
    Private Function IsSameStyle(ByVal workStyle As ShapeStyle, ByVal answerStyle As ShapeStyle) As Boolean
        Dim workLRef As PowerPoint2016Wrapper.Drawing.LineReference = workStyle.LineReference
        Dim answerLRef As PowerPoint2016Wrapper.Drawing.LineReference = answerStyle.LineReference
        ' Xor is True only when exactly one side is Nothing. For example, a learner shape with a
        ' line reference against an answer shape without one returns False, while both being
        ' Nothing skips straight to the fill reference.
        If workLRef Is Nothing Xor answerLRef Is Nothing Then
            Return False
        ElseIf workLRef IsNot Nothing AndAlso answerLRef IsNot Nothing Then
            If workLRef.SchemeColor Is Nothing Xor answerLRef.SchemeColor Is Nothing Then
                Return False
            ElseIf workLRef.SchemeColor IsNot Nothing AndAlso answerLRef.SchemeColor IsNot Nothing Then
                If workLRef.SchemeColor.Value <> answerLRef.SchemeColor.Value Then
                    Return False
                End If
                ' Only the line reference compares the shade as well; a line color with the right
                ' scheme value but a different or missing shade fails here.
                If workLRef.SchemeColor.Shade Is Nothing Xor answerLRef.SchemeColor.Shade Is Nothing Then
                    Return False
                ElseIf workLRef.SchemeColor.Shade IsNot Nothing AndAlso answerLRef.SchemeColor.Shade IsNot Nothing Then
                    If workLRef.SchemeColor.Shade.Value <> answerLRef.SchemeColor.Shade.Value Then
                        Return False
                    End If
                End If
            End If
        End If

        ' For the fill reference only the scheme color value is compared, so differing shades or
        ' other modifiers pass.
        Dim workFRef As PowerPoint2016Wrapper.Drawing.FillReference = workStyle.FillReference
        Dim answerFRef As PowerPoint2016Wrapper.Drawing.FillReference = answerStyle.FillReference
        If workFRef Is Nothing Xor answerFRef Is Nothing Then
            Return False
        ElseIf workFRef IsNot Nothing AndAlso answerFRef IsNot Nothing Then
            If workFRef.SchemeColor Is Nothing Xor answerFRef.SchemeColor Is Nothing Then
                Return False
            ElseIf workFRef.SchemeColor IsNot Nothing AndAlso answerFRef.SchemeColor IsNot Nothing Then
                If workFRef.SchemeColor.Value <> answerFRef.SchemeColor.Value Then
                    Return False
                End If
            End If
        End If

        Dim workERef As PowerPoint2016Wrapper.Drawing.EffectReference = workStyle.EffectReference
        Dim answerERef As PowerPoint2016Wrapper.Drawing.EffectReference = answerStyle.EffectReference
        If workERef Is Nothing Xor answerERef Is Nothing Then
            Return False
        ElseIf workERef IsNot Nothing AndAlso answerERef IsNot Nothing Then
            If workERef.SchemeColor Is Nothing Xor answerERef.SchemeColor Is Nothing Then
                Return False
            ElseIf workERef.SchemeColor IsNot Nothing AndAlso answerERef.SchemeColor IsNot Nothing Then
                If workERef.SchemeColor.Value <> answerERef.SchemeColor.Value Then
                    Return False
                End If
            End If
        End If

        Dim workFoRef As PowerPoint2016Wrapper.Drawing.FontReference = workStyle.FontReference
        Dim answerFoRef As PowerPoint2016Wrapper.Drawing.FontReference = answerStyle.FontReference
        If workFoRef Is Nothing Xor answerFoRef Is Nothing Then
            Return False
        ElseIf workFoRef IsNot Nothing AndAlso answerFoRef IsNot Nothing Then
            If workFoRef.SchemeColor Is Nothing Xor answerFoRef.SchemeColor Is Nothing Then
                Return False
            ElseIf workFoRef.SchemeColor IsNot Nothing AndAlso answerFoRef.SchemeColor IsNot Nothing Then
                If workFoRef.SchemeColor.Value <> answerFoRef.SchemeColor.Value Then
                    Return False
                End If
            End If
        End If

        ' Reached only when all four references matched or were absent on both sides.
        Return True
    End Function

End Class
