' Checks the first down-arrow shape on the work slide titled MeanSlideTitle. Its bounding
' rectangle must lie wholly inside Tolerance, and its horizontal centre must be within 1800 of
' that rectangle's centre. Its shape style is then compared with the first down arrow on the
' answer slide through IsSameStyle. Tolerance is a shared field that is filled lazily, so every
' instance reads the same bounds.
Imports System
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports DocA = DocumentFormat.OpenXml.Drawing
Imports System.Drawing

Public Class Verifier3_4_3
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' While this is still the empty Rectangle, the getter writes the fixed bounds into it; later
    ''' reads return those bounds unchanged.
    ''' </summary>
    Private Shared _tolerance As Rectangle
    Private ReadOnly Property Tolerance As Rectangle
        Get
            If _tolerance.IsEmpty Then
                _tolerance.X = 135622
                _tolerance.Y = 3535680
                _tolerance.Width = 11920756
                _tolerance.Height = 1995170
            End If

            Return _tolerance
        End Get
    End Property

    Private Const MeanSlideTitle As String = "雨降って地固まる" '7

    Protected Overrides Function VerifyInner() As Boolean
        ' 引き取り手順1： スライド7内の図形にスタイル「パステル- 青、淡色 3、破線 - アクセント4」が適用されていることを確認
        ' 	※「塗りつぶしの色」≪オレンジ、アクセント 2≫、「影」≪オフセット（下）≫、「フォントの色」≪黒、テキスト 1、白+基本色 15%≫に設定されていることを確認
        ' 	※ サイズが、幅= 20.46cm×20.46cm程度であることを確認
        '     ※ 水平方向の位置がスライド中央であることを確認

        Dim workSlide = Me.WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If workSlide Is Nothing Then Return False
        Dim answerSlide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        Dim workDownArrow = workSlide.ShapeTree.FirstOrDefault(Function(sp) sp.ShapeProperties IsNot Nothing AndAlso sp.ShapeProperties.PresetGeometry IsNot Nothing AndAlso sp.ShapeProperties.PresetGeometry.Preset = DocA.ShapeTypeValues.DownArrow)
        If workDownArrow Is Nothing Then Return False
        ' Rectangle.Contains needs every edge inside. The arrow must therefore span at most X
        ' 135622 to 12056378 and Y 3535680 to 5530850, and one unit past any edge fails.
        If Not Tolerance.Contains(workDownArrow.Rectangle) Then Return False

        ' The division yields a Double, so 135622 + 11920756 / 2 = 6096000, and the arrow's centre
        ' must fall between 6094200 and 6097800. For example, X = 2000000 with Width = 8192000
        ' gives a centre of 6096000 and passes.
        Dim workCenter = Tolerance.X + Tolerance.Width / 2
        Dim targetCenter = workDownArrow.Rectangle.X + workDownArrow.Rectangle.Width / 2
        If targetCenter < workCenter - 1800 OrElse workCenter + 1800 < targetCenter Then Return False

        Dim answerDownArrow = answerSlide.ShapeTree.FirstOrDefault(Function(sp) sp.ShapeProperties IsNot Nothing AndAlso sp.ShapeProperties.PresetGeometry IsNot Nothing AndAlso sp.ShapeProperties.PresetGeometry.Preset = DocA.ShapeTypeValues.DownArrow)

        ' Style comparison is the last step; position and size are checked only against Tolerance,
        ' never against the answer arrow.
        If Not Me.IsSameStyle(workDownArrow.ShapeStyle, answerDownArrow.ShapeStyle) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Compares the line, fill, effect and font references in turn. For each one, presence must
    ''' match: the If expression is true exactly when one side is Nothing. When both exist, the
    ''' scheme colour's presence and value must match. Only the line reference also compares the
    ''' shade; reference indexes and other colour kinds are not compared. The first difference
    ''' returns False.
    ''' </summary>
    Private Function IsSameStyle(workStyle As PowerPoint2016Wrapper.Presentation.ShapeStyle, answerStyle As PowerPoint2016Wrapper.Presentation.ShapeStyle) As Boolean
        Dim w = workStyle.LineReference
        Dim a = answerStyle.LineReference
        If If(w Is Nothing, a IsNot Nothing, a Is Nothing) Then ' 排他的論理和(XOR)
            Return False
        Else
            If Not w Is Nothing AndAlso Not a Is Nothing Then
                ' 枠線の色
                If If(w.SchemeColor Is Nothing, Not a.SchemeColor Is Nothing, a.SchemeColor Is Nothing) Then ' 排他的論理和(XOR)
                    Return False
                Else
                    If Not w.SchemeColor Is Nothing AndAlso Not w.SchemeColor Is Nothing Then
                        If Not w.SchemeColor.Value = a.SchemeColor.Value Then Return False ' 色

                        ' Shade follows the same both-or-neither rule: a work shade with no answer
                        ' shade returns False even when the colours match.
                        If If(w.SchemeColor.Shade Is Nothing, Not a.SchemeColor.Shade Is Nothing, a.SchemeColor.Shade Is Nothing) Then ' 排他的論理和(XOR)
                            Return False
                        ElseIf Not w.SchemeColor.Shade Is Nothing AndAlso Not a.SchemeColor.Shade Is Nothing Then
                            ' 濃淡
                            If Not w.SchemeColor.Shade.Value = a.SchemeColor.Shade.Value Then Return False
                        End If
                    End If
                End If
            End If
        End If

        Dim w2 = workStyle.FillReference
        Dim a2 = answerStyle.FillReference
        If If(w2 Is Nothing, a2 IsNot Nothing, a2 Is Nothing) Then ' 排他的論理和(XOR)
            Return False
        Else
            If Not w2 Is Nothing AndAlso Not a2 Is Nothing Then
                ' 塗りつぶしの色
                If If(w2.SchemeColor Is Nothing, Not a2.SchemeColor Is Nothing, a2.SchemeColor Is Nothing) Then ' 排他的論理和(XOR)
                    Return False
                ElseIf Not w2.SchemeColor Is Nothing AndAlso Not w2.SchemeColor Is Nothing Then
                    If Not w2.SchemeColor.Value = a2.SchemeColor.Value Then Return False ' 色
                End If
            End If
        End If

        Dim w3 = workStyle.EffectReference
        Dim a3 = answerStyle.EffectReference
        If If(w3 Is Nothing, a3 IsNot Nothing, a3 Is Nothing) Then ' 排他的論理和(XOR)
            Return False
        Else
            If Not w3 Is Nothing AndAlso Not a3 Is Nothing Then
                ' 影
                If If(w3.SchemeColor Is Nothing, Not a3.SchemeColor Is Nothing, a3.SchemeColor Is Nothing) Then ' 排他的論理和(XOR)
                    Return False
                ElseIf Not w3.SchemeColor Is Nothing AndAlso Not w3.SchemeColor Is Nothing Then
                    If Not w3.SchemeColor.Value = a3.SchemeColor.Value Then Return False ' 色
                End If
            End If
        End If

        Dim w4 = workStyle.FontReference
        Dim a4 = answerStyle.FontReference
        If If(w4 Is Nothing, a4 IsNot Nothing, a4 Is Nothing) Then ' 排他的論理和(XOR)
            Return False
        Else
            If Not w4 Is Nothing AndAlso Not a4 Is Nothing Then
                ' フォントの色
                If If(w4.SchemeColor Is Nothing, Not a4.SchemeColor Is Nothing, a4.SchemeColor Is Nothing) Then ' 排他的論理和(XOR)
                    Return False
                ElseIf Not w4.SchemeColor Is Nothing AndAlso Not w4.SchemeColor Is Nothing Then
                    If Not w4.SchemeColor.Value = a4.SchemeColor.Value Then Return False ' 色
                End If
            End If
        End If

        Return True
    End Function

End Class
