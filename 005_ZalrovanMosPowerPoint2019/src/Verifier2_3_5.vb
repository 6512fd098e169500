' Checks that the slide with the title MeanTitleText in the work document matches the same slide
' in the answer document. The comparison covers the shape count and, for the first placeholder
' shape, the paragraphs of its text. Each paragraph is compared on its text, its level, its bullet
' font typeface and its auto-number type. Presence of each property set is checked before its
' values are read, and the first mismatch returns False.
Imports System
Imports System.Diagnostics.CodeAnalysis
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Presentation = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Drawing = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
''' <summary>
'''プレゼンテーションに「背景とねらい」行事のスライドを1つの前に挿入のVerifierクラス
''' </summary>
Public Class Verifier2_3_5
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanTitleText As String = "背景とねらい"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workDocSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workDocSlide Is Nothing Then
            Return False
        End If
        ' The answer slide with the same title is the reference for all the comparisons below.
        Dim answerDocSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        '変更するスライドオブジェクトで指定したスライドの図形数が、正解スライドで指定したスライドの図形数と一致することを確認する
        If workDocSlide.ShapeTree.Count <> answerDocSlide.ShapeTree.Count Then
            Return False
        End If

        'スライドの一つ目のテキストプレースホルダオブジェクトを選択
        Dim workDocShape As Presentation.Shape = workDocSlide.ShapeTree.FirstOrDefault(Function(s) s.Source.NonVisualShapeProperties?.ApplicationNonVisualDrawingProperties?.PlaceholderShape IsNot Nothing)
        Dim answerDocShape As Presentation.Shape = answerDocSlide.ShapeTree.FirstOrDefault(Function(s) s.Source.NonVisualShapeProperties?.ApplicationNonVisualDrawingProperties?.PlaceholderShape IsNot Nothing)

        'テキストの段落の数が一致することの確認
        If workDocShape.TextBody.Paragraphs.Count <> answerDocShape.TextBody.Paragraphs.Count Then
            Return False
        End If

        Dim workPp As Drawing.ParagraphProperties = Nothing
        Dim answerPp As Drawing.ParagraphProperties = Nothing
        For i As Integer = 0 To workDocShape.TextBody.Paragraphs.Count - 1
            'テキストの内容が同じであることの確認
            If Not String.Equals(workDocShape.TextBody.Paragraphs(i).Text, answerDocShape.TextBody.Paragraphs(i).Text) Then
                Return False
            End If

            '段落書式の内容が同じであることの確認
            workPp = workDocShape.TextBody.Paragraphs(i).ParagraphProperties
            answerPp = answerDocShape.TextBody.Paragraphs(i).ParagraphProperties

            ' Presence of the two property sets is compared through the base-class helper; a True
            ' result ends verification.
            If IsExistEither(Of Drawing.ParagraphProperties)(workPp, answerPp) Then
                Return False
            End If

            ' When the answer paragraph has no properties, nothing further is checked for this
            ' paragraph.
            If answerPp IsNot Nothing Then
                'レベルが同じであることを確認する
                If workPp.Level <> answerPp.Level Then
                    Return False
                End If
                '段落番号・記号の確認
                If IsExistEither(Of Drawing.BulletFont)(workPp.BulletFont, answerPp.BulletFont) Then
                    Return False
                End If

                If answerPp.BulletFont IsNot Nothing Then
                    If Not String.Equals(workPp.BulletFont.Typeface, answerPp.BulletFont.Typeface) Then
                        Return False
                    End If
                End If

                'スタイルの確認
                If IsExistEither(Of Drawing.AutoNumberedBullet)(workPp.AutoNumberedBullet, answerPp.AutoNumberedBullet) Then
                    Return False
                End If

                If answerPp.AutoNumberedBullet IsNot Nothing Then
                    If workPp.AutoNumberedBullet.Type <> answerPp.AutoNumberedBullet.Type Then
                        Return False
                    End If
                End If
            End If
        Next

        Return True
    End Function
End Class
