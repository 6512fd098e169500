' Checks that the titled slide holds one single-paragraph shape whose runs spell the target phrase
' as a hyperlink. Runs that are part of the phrase need the expected link address and tooltip. Any
' other run must carry no click hyperlink.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier1_2_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const SlideTitle As String = "講座一覧　（詳細はこちら）"

    Private Const MeanText As String = "詳細はこちら"
    Private Const MeanHint As String = "当社webサイト"
    Private Const MeanUrl As String = "http://www.sample-pc-club.example/"

    Protected Overrides Function VerifyInner() As Boolean
        Dim WorkSlide As Slide = WorkDocument.Slides.GetBySlideTitle(SlideTitle)
        If WorkSlide Is Nothing Then Return False

        ' Uses the first shape whose text contains the phrase, so a later matching shape is never
        ' inspected.
        Dim TargetShape As Shape = WorkSlide.ShapeTree.FirstOrDefault(Function(s) s.Text.Contains(MeanText))
        If TargetShape Is Nothing Then Return False
        If TargetShape.TextBody Is Nothing Then Return False
        ' The check requires exactly one paragraph, so a shape with the phrase split over two
        ' paragraphs fails.
        If Not TargetShape.TextBody.Paragraphs.Count = 1 Then Return False
        Dim TargetParagraph As Drawing.Paragraph = TargetShape.TextBody.Paragraphs.FirstOrDefault

        Dim sb As New System.Text.StringBuilder

        For Each TargetRun As Drawing.Run In TargetParagraph.Runs

            Dim TargetRunProperties As Drawing.RunProperties = TargetRun.RunProperties
            ' A run goes into the link branch when its text is a substring of the phrase. An empty
            ' run is a substring of any string, so it lands here too and must also carry the link.
            If MeanText.Contains(TargetRun.Text.InnetText) Then
                If TargetRunProperties Is Nothing Then Return False
                If TargetRunProperties.HyperlinkOnClick Is Nothing Then Return False
                If TargetRunProperties.HyperlinkOnClick.Hyperlink Is Nothing Then Return False
                If Not MeanUrl.Equals(TargetRunProperties.HyperlinkOnClick.Hyperlink.OriginalString) Then Return False
                If Not MeanHint.Equals(TargetRunProperties.HyperlinkOnClick.Source.Tooltip) Then Return False
                sb.Append(TargetRun.Text.InnetText)
            Else
                ' 指定の文字列を含まないRunの場合
                If TargetRunProperties Is Nothing Then Continue For
                ' A run outside the phrase may have no properties at all, but it must not have a
                ' click hyperlink.
                If Not TargetRunProperties.HyperlinkOnClick Is Nothing Then Return False
            End If
        Next

        ' The linked runs, joined in order, must spell the phrase exactly, so a link that covers
        ' only part of the phrase fails.
        Return MeanText.Equals(sb.ToString)

    End Function
End Class
