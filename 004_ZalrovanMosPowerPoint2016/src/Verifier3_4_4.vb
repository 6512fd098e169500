' Checks the hidden-slide settings. Every title in SlideTitles must resolve to a work slide. After
' that, each slide with a listed title must be hidden, and each other titled slide must be shown.
Imports System.Collections.Generic
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports DocA = DocumentFormat.OpenXml.Drawing

Public Class Verifier3_4_4
    Inherits AbstractPresentationDocumentVerifier

    Private Shared ReadOnly Property SlideTitles As List(Of String) = New List(Of String)(
        New String() {"四字熟語", "ことわざ"})

    Protected Overrides Function VerifyInner() As Boolean
        ' 引き取り手順1： スライド8， 12について、「スライドタイトル」が設定されていない状態になっていることを確認

        ' Workにスライドタイトル／中央揃えの題名がSlideTitlesに含まれるスライドがある。
        For Each title In Verifier3_4_4.SlideTitles
            Dim slide = Me.WorkDocument.Slides.GetBySlideTitle(title)
            If slide Is Nothing Then Return False
        Next

        ' 引き取り手順2：スライド8，12は表示設定を「非表示」とする。
        For Each slide In Me.WorkDocument.Slides
            ' SlideTitle takes precedence, and CenteredTitle is used only when SlideTitle is
            ' Nothing; slides with neither are skipped whatever their Show value.
            If Not slide.SlideTitle Is Nothing Then
                If Verifier3_4_4.SlideTitles.Contains(slide.SlideTitle) Then
                    ' For example, a slide titled ことわざ with Show True returns False, and so does
                    ' an unlisted slide with Show False.
                    If slide.Show Then Return False
                Else
                    If Not slide.Show Then Return False
                End If
            ElseIf Not slide.CenteredTitle Is Nothing Then
                If Verifier3_4_4.SlideTitles.Contains(slide.CenteredTitle) Then
                    If slide.Show Then Return False
                Else
                    If Not slide.Show Then Return False
                End If
            End If
        Next

        Return True
    End Function

End Class
