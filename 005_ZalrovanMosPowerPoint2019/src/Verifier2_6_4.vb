Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' Checks the text colour of the shape named MeanShapeName on the slide found by its centered
''' title.
''' </summary>
Public Class Verifier2_6_4
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanCenteredTitleText As String = "田舎暮らしは良い暮らし"
    Private Const MeanShapeName As String = "タイトル 1"


    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' 検証の実装を記述します。
    ''' </summary>
    ''' <returns>完全に検証が合格した場合は true を返します。</returns>
    Protected Overrides Function VerifyInner() As Boolean

        ' 検証開始スライドを取得する
        Dim workSlide As Slide
        ' The slide is found by the text of its centered title rather than by position, so editing
        ' that title in the work file leaves the slide unfound and the check fails.
        workSlide = WorkDocument.Slides.GetByCenteredTitle(MeanCenteredTitleText)
        If workSlide Is Nothing Then
            ' A missing slide or shape in the work file ends verification as a plain failure
            ' instead of an exception.
            Return False
        End If
        Dim answerSlide As Slide
        answerSlide = AnswerDocument.Slides.GetByCenteredTitle(MeanCenteredTitleText)

        ' The same shape name is looked up in both files, so the shapes are paired by name rather
        ' than by position.
        Dim workTextShape As Shape = workSlide.ShapeTree.GetShapeByName(MeanShapeName)
        If workTextShape Is Nothing Then
            Return False
        End If
        ' The shape name must match exactly, so renaming the shape in the work file fails the
        ' check before any colour is compared.
        Dim answerTextShape As Shape = answerSlide.ShapeTree.GetShapeByName(MeanShapeName)
        ' データ確認：フォント色 pp. 246

        If IsSameShapeTextColor(workTextShape, answerTextShape) = False Then
            ' Only the text colour of runs decides the result; text content, font and size are not
            ' compared here.
            Return False
        End If

        Return True
    End Function

#Region "検証用共通関数"
    ''' <summary>
    ''' 段落フォント色を比較する
    ''' </summary>
    ''' <param name="workShape">作業途中ファイル内の図形オブジェクト。</param>
    ''' <param name="answerShape">解答ファイル内の図形オブジェクト。</param>
    ''' <returns>プロパティが一致した場合 True を返します。</returns>
    Private Function IsSameShapeTextColor(ByVal workShape As Shape, ByVal answerShape As Shape) As Boolean
        ' Paragraphs and then runs are paired by index. Splitting text into runs differently from
        ' the answer fails even if every colour is the same.
        Dim workParagraphs As Paragraphs = workShape.TextBody.Paragraphs
        Dim answerParagraphs As Paragraphs = answerShape.TextBody.Paragraphs
        ' Failing on a different paragraph count also keeps the index loop below within the range
        ' of answerParagraphs, since both collections have the same length.
        If Not workParagraphs.Count = answerParagraphs.Count Then
            Return False
        End If

        For iIndex As Integer = 0 To workParagraphs.Count - 1
            Dim workRuns As Runs = workParagraphs(iIndex).Runs
            Dim answerRuns As Runs = answerParagraphs(iIndex).Runs
            ' Equal run counts keep answerRuns(index) in range. For example, a title split into 2
            ' runs where the answer has 1 fails here even if both runs share the answer's colour.
            If Not workRuns.Count = answerRuns.Count Then
                Return False
            End If

            For index As Integer = 0 To workRuns.Count - 1
                Dim workProperty As RunProperties
                Dim answerProperty As RunProperties

                workProperty = workRuns(index).RunProperties
                answerProperty = answerRuns(index).RunProperties
                ' データ確認：フォント色
                If workProperty.SolidFill Is Nothing _
                        Xor answerProperty.SolidFill Is Nothing Then
                    ' Xor is true when exactly one side has an explicit solid fill, for example
                    ' when the work run is coloured and the answer run inherits its colour. When
                    ' both are Nothing, nothing more is checked, so two runs with inherited colour
                    ' count as a match.
                    Return False
                End If

                ' After the Xor check, the fills are either both present or both absent, so this
                ' branch runs exactly when the work run has a fill.
                If Not workProperty.SolidFill Is Nothing AndAlso Not answerProperty.SolidFill Is Nothing Then
                    ' 一致チェック：フォント色
                    Dim workColor As SchemeColor = workProperty.SolidFill.SchemeColor
                    Dim answerColor As SchemeColor = answerProperty.SolidFill.SchemeColor
                    ' Only scheme colours are compared. A work fill whose colour is not a scheme
                    ' colour has a Nothing SchemeColor and fails.
                    If workColor Is Nothing Then
                        Return False
                    End If

                    ' The scheme colour value, such as a theme accent, must be identical before
                    ' its modifiers are looked at.
                    If workColor.Value.Equals(answerColor.Value) = False Then
                        Return False
                    End If

                    ' 輝度（%）
                    If workColor.LuminanceModulation Is Nothing _
                            Xor answerColor.LuminanceModulation Is Nothing Then
                        Return False
                    End If
                    ' Each colour modifier uses the same two-step pattern: its presence must match
                    ' on both sides, and then its values must be equal. Absence on both sides
                    ' counts as a match, so a colour with no modifiers differs from one that has
                    ' only a luminance modulation.
                    If workColor.LuminanceModulation IsNot Nothing _
                        AndAlso answerColor.LuminanceModulation IsNot Nothing Then
                        If Not workColor.LuminanceModulation.Value.Equals(answerColor.LuminanceModulation.Value) Then
                            Return False
                        End If
                    End If

                    ' 輝度（％）
                    If workColor.LuminanceOffset Is Nothing _
                            Xor answerColor.LuminanceOffset Is Nothing Then
                        Return False
                    End If
                    If workColor.LuminanceOffset IsNot Nothing _
                        AndAlso answerColor.LuminanceOffset IsNot Nothing Then
                        If Not workColor.LuminanceOffset.Value.Equals(answerColor.LuminanceOffset.Value) Then
                            Return False
                        End If
                    End If

                    ' 塗りつぶし色（%）
                    If workColor.SaturationModulation Is Nothing _
                            Xor answerColor.SaturationModulation Is Nothing Then
                        Return False
                    End If
                    If workColor.SaturationModulation IsNot Nothing _
                        AndAlso answerColor.SaturationModulation IsNot Nothing Then
                        If Not workColor.SaturationModulation.Value.Equals(answerColor.SaturationModulation.Value) Then
                            Return False
                        End If
                    End If

                    ' 透過％
                    If workColor.Alpha Is Nothing _
                            Xor answerColor.Alpha Is Nothing Then
                        Return False
                    End If
                    ' Transparency is the last modifier checked. A difference in any one of the
                    ' four modifiers fails the whole comparison.
                    If workColor.Alpha IsNot Nothing _
                        AndAlso answerColor.Alpha IsNot Nothing Then
                        If Not workColor.Alpha.Value.Equals(answerColor.Alpha.Value) Then
                            Return False
                        End If
                    End If
                End If
            Next
        Next

        ' Every run in every paragraph matched. Two shapes with no paragraphs at all also reach
        ' this point and count as equal.
        Return True
    End Function
#End Region
End Class
