Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier2_6_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' The bullet character is compared together with its typeface, because the same character
    ''' shows a different symbol in another font.
    ''' </summary>
    Const MeanChar As String = "ü"
    Const MeanTypeface As String = "Wingdings"

    ''' <summary>
    ''' Checks the first slide master's body text style. Level 1 must use MeanChar in MeanTypeface,
    ''' and levels 2 to 5 must not name a different character or typeface.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' A deck with no slide masters fails at once, before any of the null checks below.
        If WorkDocument.SlideMasters.Count = 0 Then
            Return False
        End If

        ' Only the first slide master is checked. Any other masters are ignored.
        Dim slideMaster = Me.WorkDocument.SlideMasters.FirstOrDefault()
        ' Each missing link on the way from the master to its body style fails the task instead of
        ' raising an error.
        If slideMaster Is Nothing Then
            Return False
        ElseIf slideMaster.TextStyles Is Nothing Then
            Return False
        ElseIf slideMaster.TextStyles.BodyStyle Is Nothing Then
            Return False
        End If


        ' Only levels 1 to 5 of the body style are read; any higher levels are never looked at.
        Dim workStypes As BodyStyle = slideMaster.TextStyles.BodyStyle
        ' Level 1 is strict: missing paragraph properties, a missing character bullet or a missing
        ' bullet font all fail.
        If workStypes.Level1ParagraphProperties Is Nothing Then
            Return False
        ElseIf workStypes.Level1ParagraphProperties.CharacterBullet Is Nothing Then
            Return False
        ElseIf Not MeanChar.Equals(workStypes.Level1ParagraphProperties.CharacterBullet.Char) Then
            Return False
        ElseIf workStypes.Level1ParagraphProperties.BulletFont Is Nothing Then
            Return False
        ElseIf Not MeanTypeface.Equals(workStypes.Level1ParagraphProperties.BulletFont.Typeface) Then
            Return False
        End If

        '２項目目
        If Not workStypes.Level2ParagraphProperties Is Nothing AndAlso
           Not workStypes.Level2ParagraphProperties.CharacterBullet Is Nothing Then

            ' Reached only when level 2 has paragraph properties with a character bullet. A level
            ' without either skips both checks and passes. The character is compared with
            ' String.Equals, so the match is exact and ordinal.
            If Not MeanChar.Equals(workStypes.Level2ParagraphProperties.CharacterBullet.Char) Then
                Return False
            End If
            ' Unlike level 1, a missing bullet font is accepted here. Only a font that names
            ' another typeface fails, for example a level 2 bullet set in Symbol.
            If Not workStypes.Level2ParagraphProperties.BulletFont Is Nothing AndAlso
               Not MeanTypeface.Equals(workStypes.Level2ParagraphProperties.BulletFont.Typeface) Then
                Return False
            End If
        End If
        '３項目目
        If Not workStypes.Level3ParagraphProperties Is Nothing AndAlso
           Not workStypes.Level3ParagraphProperties.CharacterBullet Is Nothing Then

            ' Level 3 follows the same lenient rules as level 2: an absent bullet passes, and a
            ' missing font is accepted.
            If Not MeanChar.Equals(workStypes.Level3ParagraphProperties.CharacterBullet.Char) Then
                Return False
            End If
            If Not workStypes.Level3ParagraphProperties.BulletFont Is Nothing AndAlso
               Not MeanTypeface.Equals(workStypes.Level3ParagraphProperties.BulletFont.Typeface) Then
                Return False
            End If
        End If
        '４項目目
        If Not workStypes.Level4ParagraphProperties Is Nothing AndAlso
           Not workStypes.Level4ParagraphProperties.CharacterBullet Is Nothing Then

            ' Level 4 follows the same lenient rules as level 2.
            If Not MeanChar.Equals(workStypes.Level4ParagraphProperties.CharacterBullet.Char) Then
                Return False
            End If
            If Not workStypes.Level4ParagraphProperties.BulletFont Is Nothing AndAlso
               Not MeanTypeface.Equals(workStypes.Level4ParagraphProperties.BulletFont.Typeface) Then
                Return False
            End If
        End If
        '５項目目
        If Not workStypes.Level5ParagraphProperties Is Nothing AndAlso
           Not workStypes.Level5ParagraphProperties.CharacterBullet Is Nothing Then

            ' Level 5 follows the same lenient rules as level 2.
            If Not MeanChar.Equals(workStypes.Level5ParagraphProperties.CharacterBullet.Char) Then
                Return False
            End If
            If Not workStypes.Level5ParagraphProperties.BulletFont Is Nothing AndAlso
               Not MeanTypeface.Equals(workStypes.Level5ParagraphProperties.BulletFont.Typeface) Then
                Return False
            End If
        End If

        ' Reached only when level 1 matched fully and each of levels 2 to 5 was either bulletless
        ' or matching.
        Return True
    End Function

End Class
