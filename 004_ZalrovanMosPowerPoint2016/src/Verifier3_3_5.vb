' Checks the handout master's footer. There must be exactly one handout master, and its shape tree
' must hold a footer placeholder with a text body. That body must have exactly one paragraph, and
' the paragraph's text must equal MeanFooterText; otherwise VerifyInner returns False.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports P = DocumentFormat.OpenXml.Presentation
Imports DocA = DocumentFormat.OpenXml.Drawing

Public Class Verifier3_3_5
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanFooterText As String = "研修計画"

    Protected Overrides Function VerifyInner() As Boolean
        ' 引き取り手順2： 配布資料マスターに表示されているフッタープレースホルダー内の文字列が「研修計画」と一致していることを確認
        Dim ms = Me.WorkDocument.HandoutMasters
        If ms.Count <> 1 Then Return False

        Dim m = ms.FirstOrDefault
        Dim shp = m.CommonSlideData.ShapeTree.FirstOrDefault(Function(sp) sp.PlaceHolderType = P.PlaceholderValues.Footer)
        If shp Is Nothing Then Return False

        If shp.TextBody Is Nothing Then Return False

        With shp.TextBody
            If (.Paragraphs Is Nothing) Then Return False
            If Not .Paragraphs.Count = 1 Then Return False

            Dim p = .Paragraphs.FirstOrDefault
            ' String.Equals is an exact ordinal match, so leading or trailing spaces, or different
            ' width characters, fail.
            If Not MeanFooterText.Equals(p.Text) Then Return False
        End With

        Return True
    End Function
End Class
