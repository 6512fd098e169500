' Checks a paragraph list's bullet formatting against an answer presentation. It finds the slide
' titled MeanTitleText in both documents, takes the first Object placeholder on each, and walks
' their paragraphs pair by pair. A level-0 paragraph whose text is none of the three heading
' constants must carry a bullet character and a bullet font that match the answer. Other
' paragraphs are checked only for the bullet settings they actually have. IsChk_BulletFont
' compares the fonts, and the first mismatch ends verification with False.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports BulletFont = DocumentFormat.OpenXml.Drawing.BulletFont
Imports PlaceholderValues = DocumentFormat.OpenXml.Presentation.PlaceholderValues

Public Class Verifier2_5_5
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanTitleText As String = "背景"
    ''' <summary>
    ''' These paragraph texts are exempt from the strict bullet rule, so a level-0 paragraph equal
    ''' to any of the three is checked like a sub-paragraph.
    ''' </summary>
    Private Const workParagraphText_1 As String = "近年のトレンド"
    Private Const workParagraphText_2 As String = "区内競合の状況"
    Private Const workParagraphText_3 As String = "当店の施策"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' 検証の実装を記述します。
    ''' </summary>
    ''' <returns>完全に検証が合格した場合は true を返します。</returns>
    Protected Overrides Function VerifyInner() As Boolean
        ' 検証開始スライドを取得する
        Dim workBgSlide As Slide
        ' A work document without this slide fails at once; the answer slide is looked up the same
        ' way and is expected to exist.
        workBgSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workBgSlide Is Nothing Then
            Return False
        End If
        Dim answerBgSlide As Slide
        answerBgSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' Only the first shape whose placeholder type is Object is compared, so any further
        ' content placeholders on the slide are ignored.
        Dim workPlaceholderShape As Shape = workBgSlide.ShapeTree.
                                            Where(Function(s) s.PlaceHolderType = PlaceholderValues.[Object]).
                                            FirstOrDefault()
        If workPlaceholderShape Is Nothing Then
            Return False
        End If
        Dim answerPlaceholderShape As Shape = answerBgSlide.ShapeTree.
                                              Where(Function(s) s.PlaceHolderType = PlaceholderValues.[Object]).
                                              FirstOrDefault()
        If workPlaceholderShape.TextBody Is Nothing Then
            Return False
        End If

        Dim workParagraphs As Paragraphs = workPlaceholderShape.TextBody.Paragraphs
        Dim answerParagraphs As Paragraphs = answerPlaceholderShape.TextBody.Paragraphs
        ' Equal counts keep answerParagraphs(index) in range during the loop below, and an extra
        ' or missing paragraph fails before any formatting is compared.
        If Not workParagraphs.Count = answerParagraphs.Count Then
            Return False
        End If

        ' Paragraphs are paired by position, so the same paragraphs in a different order fail.
        For index As Integer = 0 To workParagraphs.Count - 1
            Dim workParagraph As Paragraph = workParagraphs(index)
            Dim answerParagraph As Paragraph = answerParagraphs(index)

            Dim workProperty As ParagraphProperties
            Dim answerProperty As ParagraphProperties
            workProperty = workParagraph.ParagraphProperties
            ' Every work paragraph must have paragraph properties, even one that later takes the
            ' lenient branch.
            If workProperty Is Nothing Then
                Return False
            End If
            ' The branch below is strict only when the work paragraph is at level 0 and its text
            ' matches none of the three constants. For example, a level-0 paragraph whose text
            ' equals workParagraphText_2, or any level-1 paragraph, takes the lenient Else branch.
            answerProperty = answerParagraph.ParagraphProperties

            ' データ確認：“区内競合の状況”
            If workParagraph.ParagraphProperties.Level = 0 AndAlso _
                workParagraph.InnerText.Equals(workParagraphText_1) = False AndAlso _
                workParagraph.InnerText.Equals(workParagraphText_2) = False AndAlso _
                workParagraph.InnerText.Equals(workParagraphText_3) = False Then

                ' 箇条書き書式チェック
                If workProperty.CharacterBulletChar Is Nothing Then
                    Return False
                End If

                ' データチェック：「■」
                If workProperty.CharacterBulletChar.Equals(answerProperty.CharacterBulletChar) = False Then
                    Return False
                End If

                Dim workBuFont As BulletFont
                Dim answerBuFont As BulletFont
                ' The bullet font is read as the first BulletFont child of the raw Open XML
                ' properties element, and both sides must have one in this branch.
                workBuFont = workProperty.Source.Elements(Of BulletFont)().FirstOrDefault
                If workBuFont Is Nothing Then
                    Return False
                End If
                answerBuFont = answerProperty.Source.Elements(Of BulletFont)().FirstOrDefault
                If answerBuFont Is Nothing Then
                    Return False
                End If
                ' 箇条書きフォントチェック
                If IsChk_BulletFont(workBuFont, answerBuFont) = False Then
                    Return False
                End If
            Else
                ' 箇条書き書式チェック（他段落）
                If workProperty.CharacterBulletChar IsNot Nothing Then
                    ' データチェック：「■」
                    If workProperty.CharacterBulletChar.Equals(answerProperty.CharacterBulletChar) = False Then
                        Return False
                    End If
                End If

                Dim workBuFont As BulletFont
                Dim answerBuFont As BulletFont
                ' In this branch a missing bullet font on the work side passes, but once the work
                ' paragraph has one, the answer paragraph must have one too and it must match.
                workBuFont = workProperty.Source.Elements(Of BulletFont)().FirstOrDefault
                If workBuFont IsNot Nothing Then
                    answerBuFont = answerProperty.Source.Elements(Of BulletFont)().FirstOrDefault
                    If answerBuFont Is Nothing Then
                        Return False
                    End If
                    ' 箇条書きフォントチェック
                    If IsChk_BulletFont(workBuFont, answerBuFont) = False Then
                        Return False
                    End If
                End If
            End If
        Next

        Return True
    End Function

#Region "検証用共通関数"
    ''' <summary>
    ''' フォント チェック 
    ''' </summary>
    Private Function IsChk_BulletFont(ByVal workBuFont As BulletFont, ByVal answerBuFont As BulletFont) As Boolean

        ' The four BulletFont attributes are compared in this order, and the first difference
        ' returns False; Nothing is passed as the third argument of IsSameVal_OpenXmlSimpleType.
        If IsSameVal_OpenXmlSimpleType(workBuFont.CharacterSet, answerBuFont.CharacterSet, Nothing) = False Then
            Return False
        End If

        If IsSameVal_OpenXmlSimpleType(workBuFont.Panose, answerBuFont.Panose, Nothing) = False Then
            Return False
        End If

        If IsSameVal_OpenXmlSimpleType(workBuFont.PitchFamily, answerBuFont.PitchFamily, Nothing) = False Then
            Return False
        End If

        If IsSameVal_OpenXmlSimpleType(workBuFont.Typeface, answerBuFont.Typeface, Nothing) = False Then
            Return False
        End If

        Return True
    End Function
#End Region
End Class
