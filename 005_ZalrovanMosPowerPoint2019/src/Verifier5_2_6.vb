' Compares the font embedding settings of the working and answer presentations. The embed-fonts
' and subset-fonts flags must match, the embedded font lists must be the same length, and the
' typeface names must match in any order.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier5_2_6
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' タイトルフォントとすべてのフォント数は現状解析する術がないため、
        ' Kernel側で制限がかけられる場合を期待している。

        ' サブセット設定
        ' 1.プレゼンテーションを取得し、サブセット設定の属性値が設定されていればOK
        ' 2.各フォントでこのサブセット設定が限定的になされていればOK
        If Not IsSameVal_OpenXmlSimpleType(Of BooleanValue)(WorkDocument.Presentation.EmbedTrueTypeFonts, AnswerDocument.Presentation.EmbedTrueTypeFonts) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of BooleanValue)(WorkDocument.Presentation.SaveSubsetFonts, AnswerDocument.Presentation.SaveSubsetFonts) Then Return False

        ' フォント数を取得することができる。
        ' プレゼンテーション要素の直下に「p:embeddedFontLst」が存在し、その直下に「p:embeddedFont」が存在する要素があり、
        ' この要素の個数がスライドに使われているフォントの個数
        ' 「p:embeddedFont」にはフォント名が格納されている。
        If WorkDocument.Presentation.EmbeddedFontList.Count <> AnswerDocument.Presentation.EmbeddedFontList.Count Then Return False
        ' フォント数が異なっていればNG

        Dim workFonts As New List(Of String)
        Dim answerFonts As New List(Of String)
        Dim workFont, answerFont As EmbeddedFont
        ' Indexing both lists with the same i relies on the equal counts checked just above.
        For i As Integer = 0 To WorkDocument.Presentation.EmbeddedFontList.Count - 1
            workFont = WorkDocument.Presentation.EmbeddedFontList(i)
            answerFont = AnswerDocument.Presentation.EmbeddedFontList(i)

            'フォント名比較
            workFonts.Add(workFont.Font.Typeface.Value)
            answerFonts.Add(answerFont.Font.Typeface.Value)
        Next
        ' Sorting makes the comparison independent of order while duplicates still count. For
        ' example, work {"B","A"} and answer {"A","B"} both become {"A","B"} and pass, but
        ' {"A","A"} against {"A","B"} fails.
        workFonts.Sort()
        answerFonts.Sort()
        ' フォント名は、どのフォントを埋め込んだかの複数選択であるため順不同

        ' ソートを行っているため、片方がnullでもう一方は要素がある形であれば、当然一致することはないため、
        ' nullの検証は行わない。

        If Not workFonts.SequenceEqual(answerFonts) Then Return False

        Return True

    End Function

End Class
