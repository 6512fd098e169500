' Compares the theme of the work presentation with the answer's theme by scheme name. The font,
' format and color scheme names are checked in that order, and the first mismatch returns False.
Imports Zalrovan.Mos.Mos2016.Core

''' <summary>
'''   1.6.1 スライドテーマを変更する
''' </summary>
Public Class Verifier1_6_1
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' テーマの取得
        Dim workTheme = WorkDocument.Document.PresentationPart.ThemePart.Theme

        ' A presentation part without a theme fails before any names are compared.
        If workTheme Is Nothing Then
            Return False
        End If

        Dim workThemeElement = workTheme.ThemeElements

        If workThemeElement Is Nothing Then
            Return False
        End If

        Dim answerTheme = AnswerDocument.Document.PresentationPart.ThemePart.Theme

        Dim answerThemeElement = answerTheme.ThemeElements

        ' Only the scheme names are compared, so two themes with the same names but edited
        ' contents would still match.
        If Not IsSameVal_OpenXmlSimpleType(workThemeElement.FontScheme.Name, answerThemeElement.FontScheme.Name, Nothing) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workThemeElement.FormatScheme.Name, answerThemeElement.FormatScheme.Name, Nothing) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workThemeElement.ColorScheme.Name, answerThemeElement.ColorScheme.Name, Nothing) Then
            Return False
        End If


        Return True

    End Function

End Class
