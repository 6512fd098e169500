Imports System.Collections.Generic
Imports DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' PowerPoint2016の5_6_1を検証する
''' </summary>
Public Class Verifier5_6_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 答え側の約束された文字列
    ''' </summary>
    Private Const MeanChar As String = "u"
    ''' <summary>
    ''' 答え側の約束された文字列
    ''' </summary>
    Private Const MeanTypeface As String = "Wingdings"
    ''' <summary>
    ''' 約束された画像のサイズ
    ''' </summary>
    Private Shared ReadOnly MeanImageSizes As New List(Of Long) From {
        96551
    }
    ''' <summary>
    ''' 検証します
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean
        ' A presentation with no slide master fails outright.
        If WorkDocument.SlideMasters.Count = 0 Then Return False

        '最初のスライドマスターだけみる
        Dim workMaster = WorkDocument.SlideMasters.FirstOrDefault
        ' Only the first slide master is checked, and a null first entry fails the check just as
        ' an empty collection does.
        If workMaster Is Nothing Then Return False
        'テキストスタイル部分の存在チェック
        If workMaster.TextStyles Is Nothing Then Return False
        If workMaster.TextStyles.BodyStyle Is Nothing Then Return False

        ' Every check in this block returns False at the first mismatch. Level 1 must be present,
        ' but levels 2 to 5 are checked only when their paragraph properties exist, so a missing
        ' level passes.
        With workMaster.TextStyles.BodyStyle
            '第1レベル」箇条書きの文字/フォントの検証
            If .Level1ParagraphProperties Is Nothing Then Return False
            ' Level 1 needs a character bullet: a picture bullet or automatic numbering at this
            ' level fails here.
            If .Level1ParagraphProperties.CharacterBullet Is Nothing Then Return False
            ' Equals is called on the constant, so a missing Char gives False rather than an
            ' exception.
            If Not MeanChar.Equals(.Level1ParagraphProperties.CharacterBullet.Char) Then Return False
            ' At level 1 the bullet font is required, unlike levels 3 to 5, where a missing font
            ' is accepted.
            If .Level1ParagraphProperties.BulletFont Is Nothing Then Return False
            If Not MeanTypeface.Equals(.Level1ParagraphProperties.BulletFont.Typeface) Then Return False

            '第2レベル」箇条書きの図の検証
            If .Level2ParagraphProperties IsNot Nothing Then
                '行頭文字のフォントがテキストに従うことを検証
                If .Level2ParagraphProperties.Source.Elements(Of BulletFontText).FirstOrDefault Is Nothing Then Return False

                '画像が設定されているかあり
                If .Level2ParagraphProperties.Source.Elements(Of PictureBullet).FirstOrDefault Is Nothing Then
                    ' Level 2 needs both a follow-the-text font marker and a picture bullet.
                    ' Having only one of them fails.
                    Return False
                End If
                ' The first picture bullet element is wrapped together with WorkDocument so that
                ' its Blip can be resolved through the document's relationships to an image part.
                Dim workPictureBullet As New PowerPoint2016Wrapper.Drawing.PictureBullet(WorkDocument, .Level2ParagraphProperties.Source.Elements(Of PictureBullet).FirstOrDefault)
                If workPictureBullet Is Nothing Then Return False
                If workPictureBullet.Blip Is Nothing Then Return False

                '約束された画像が含まれているか検証
                '1)約束された画像が含まれているか
                If workPictureBullet.Blip.ImagePart Is Nothing Then Return False 'リレーションシップが削除されているのかもしれない
                ' The picture is recognised only by the byte length of its image part. Any image
                ' of the same length passes.
                Dim size As Long
                ' The length is read from the stream of the package part, and Using disposes the
                ' stream even if reading the length throws.
                Using imageStream = workPictureBullet.Blip.ImagePart.PackagePart.GetStream()
                    ' For example, an image part of 96551 bytes passes the check below, while one
                    ' of 96552 bytes fails.
                    size = imageStream.Length
                End Using
                ' More accepted lengths can be added to MeanImageSizes.
                If Not MeanImageSizes.Contains(size) Then Return False
            End If

            '第3レベル」箇条書きの文字/フォントの検証
            If .Level3ParagraphProperties IsNot Nothing Then
                ' A character bullet, if set, must be the expected character. When there is no
                ' character bullet, only a picture bullet fails, so no bullet or an auto-numbered
                ' bullet still passes.
                If .Level3ParagraphProperties.CharacterBullet IsNot Nothing Then
                    If Not MeanChar.Equals(.Level3ParagraphProperties.CharacterBullet.Char) Then Return False
                    ' A missing bullet font is accepted here, so only an explicit typeface other
                    ' than the expected one fails.
                    If .Level3ParagraphProperties.BulletFont IsNot Nothing Then
                        If Not MeanTypeface.Equals(.Level3ParagraphProperties.BulletFont.Typeface) Then Return False
                    End If
                Else
                    '画像はないことを期待する
                    If .Level3ParagraphProperties.Source.Elements(Of PictureBullet).FirstOrDefault IsNot Nothing Then
                        ' A picture bullet at level 3 fails even though level 2 requires one.
                        Return False
                    End If
                End If
            End If

            '第4レベル」箇条書きの文字/フォントの検証
            If .Level4ParagraphProperties IsNot Nothing Then
                ' Level 4 follows the same rules as level 3: the character bullet and font are
                ' checked only when present, and a picture bullet fails.
                If .Level4ParagraphProperties.CharacterBullet IsNot Nothing Then
                    If Not MeanChar.Equals(.Level4ParagraphProperties.CharacterBullet.Char) Then Return False
                    If .Level4ParagraphProperties.BulletFont IsNot Nothing Then
                        If Not MeanTypeface.Equals(.Level4ParagraphProperties.BulletFont.Typeface) Then Return False
                    End If
                Else
                    '画像はないことを期待する
                    If .Level4ParagraphProperties.Source.Elements(Of PictureBullet).FirstOrDefault IsNot Nothing Then
                        Return False
                    End If
                End If
            End If

            '第5レベル」箇条書きの文字/フォントの検証
            If .Level5ParagraphProperties IsNot Nothing Then
                ' Level 5 repeats the level 3 rules unchanged, so a change to those rules has to
                ' be made in all three blocks.
                If .Level5ParagraphProperties.CharacterBullet IsNot Nothing Then
                    If Not MeanChar.Equals(.Level5ParagraphProperties.CharacterBullet.Char) Then Return False
                    If .Level5ParagraphProperties.BulletFont IsNot Nothing Then
                        If Not MeanTypeface.Equals(.Level5ParagraphProperties.BulletFont.Typeface) Then Return False
                    End If
                Else
                    '画像はないことを期待する
                    If .Level5ParagraphProperties.Source.Elements(Of PictureBullet).FirstOrDefault IsNot Nothing Then
                        Return False
                    End If
                End If
            End If
        End With

        ' This is reached only when every check has passed. Levels 6 to 9, other slide masters and
        ' the title and other styles are never examined.
        Return True
    End Function
End Class
