Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation

''' <summary>
''' Task4
''' </summary>
Public Class Verifier4_2_5
    Inherits Mos2016.Core.AbstractPresentationDocumentVerifier

#Region "Intenal Methods"

    ''' <summary>
    ''' Compares the embed-fonts and subset-fonts flags, then the set of embedded typefaces,
    ''' ignoring their order.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        ' When the helper reports that the work and answer embed-fonts flags differ, verification
        ' stops with False and the later checks never run.
        If Me.IsSameVal_OpenXmlSimpleType(Of BooleanValue)(Me.WorkDocument.Presentation.EmbedTrueTypeFonts, Me.AnswerDocument.Presentation.EmbedTrueTypeFonts, Nothing) = False Then Return False
        If Me.IsSameVal_OpenXmlSimpleType(Of BooleanValue)(Me.WorkDocument.Presentation.SaveSubsetFonts, Me.AnswerDocument.Presentation.SaveSubsetFonts, Nothing) = False Then Return False

        '埋め込まれているフォントの数
        If Me.WorkDocument.Presentation.EmbeddedFontList.Count() <> Me.AnswerDocument.Presentation.EmbeddedFontList.Count() Then Return False

        '埋め込まれているフォントのタイプフェイス
        Dim workEmbeddedFontTypefaceList As New List(Of String)
        Dim answerEmbeddedFontTypefaceList As New List(Of String)

        'ResultにResourceの全てのタイプフェイスを取得する
        For i As Integer = 0 To Me.WorkDocument.Presentation.EmbeddedFontList.Count() - 1
            ' Because the counts matched above, each index i lies within both font lists, so this
            ' loop reads the same positions from the work and answer documents.
            Dim workEmbeddedFont As EmbeddedFont = CType(Me.WorkDocument.Presentation.EmbeddedFontList.ElementAtOrDefault(i), EmbeddedFont)
            Dim answerEmbeddedFont As EmbeddedFont = CType(Me.AnswerDocument.Presentation.EmbeddedFontList.ElementAtOrDefault(i), EmbeddedFont)

            ' Only the typeface name of each embedded font goes into the comparison.
            workEmbeddedFontTypefaceList.Add(workEmbeddedFont.Font.Typeface.Value)
            answerEmbeddedFontTypefaceList.Add(answerEmbeddedFont.Font.Typeface.Value)
        Next

        'タイプフェイスで照合する
        'Attention: 検証を行った結果、
        '本来解答ファイルでは埋め込まれている順番がランダムになる、
        '作業ファイルと異なる順番になる可能性があります、
        '以下の検証は順番を反映しません。
        workEmbeddedFontTypefaceList.Sort()
        ' With both lists sorted, a work list of {B, A} and an answer list of {A, B} both become
        ' {A, B}.
        answerEmbeddedFontTypefaceList.Sort()
        ' SequenceEqual compares element by element, so repeated names count: {A, A, B} does not
        ' match {A, B, B}.
        If workEmbeddedFontTypefaceList.SequenceEqual(answerEmbeddedFontTypefaceList) = False Then Return False

        Return True
    End Function

#End Region

End Class
