' Compares the font embedding settings of the worked and answer presentations. The embed-TrueType
' and save-subset flags must match, and then the embedded font list must match by count and by
' typeface names.
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier5_4_4
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        If Not IsSameVal_OpenXmlSimpleType(Me.WorkDocument.Presentation.EmbedTrueTypeFonts,
                                           Me.AnswerDocument.Presentation.EmbedTrueTypeFonts, Nothing) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(Me.WorkDocument.Presentation.SaveSubsetFonts,
                                           Me.AnswerDocument.Presentation.SaveSubsetFonts, Nothing) Then
            Return False
        End If

        ' Unequal counts fail early, which also keeps the index loop below within both lists.
        If Me.WorkDocument.Presentation.EmbeddedFontList.Count <> Me.AnswerDocument.Presentation.EmbeddedFontList.Count Then
            Return False
        End If

        ' Typeface names are sorted before comparison, so the same fonts in a different order
        ' still match, while each duplicate name must occur equally often on both sides.
        Dim workKey As New List(Of String)
        Dim ansKey As New List(Of String)
        For i As Integer = 0 To Me.WorkDocument.Presentation.EmbeddedFontList.Count - 1
            Dim embeddedFont As EmbeddedFont = DirectCast(Me.WorkDocument.Presentation.EmbeddedFontList(i), EmbeddedFont)
            Dim answerFont As EmbeddedFont = DirectCast(Me.AnswerDocument.Presentation.EmbeddedFontList(i), EmbeddedFont)

            workKey.Add(embeddedFont.Font.Typeface.Value)
            ansKey.Add(answerFont.Font.Typeface.Value)
        Next

        workKey.Sort()
        ansKey.Sort()
        If Not workKey.SequenceEqual(ansKey) Then
            Return False
        End If

        Return True

    End Function
End Class
