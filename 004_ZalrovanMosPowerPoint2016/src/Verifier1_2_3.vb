' Checks that a picture on the slide with this title in the work presentation is the same size as
' the picture on the matching slide in the answer presentation. The first Picture element and its
' first Extents are read on each side, then width and height are compared. A missing slide,
' picture or extents element on the work side fails the check.
Imports System
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports DocumentFormat.OpenXml.Drawing

Public Class Verifier1_2_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "Office2016を使いこなそう"

    Protected Overrides Function VerifyInner() As Boolean
        'あらかじめタイトルから検索すたスライドを取得しておく必要がある
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        'スライドが取得出来たかどうか
        If workSlide Is Nothing Then
            Return False
        End If

        '図を取得する。
        Dim pic As DocumentFormat.OpenXml.Presentation.Picture = workSlide.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.Picture).FirstOrDefault

        If pic Is Nothing Then
            Return False
        End If

        'サイズに関する要素を取得する
        Dim workExt As Extents = pic.Descendants(Of Extents).FirstOrDefault

        ' Cx and Cy of this element are the width and height in EMUs, at 914400 per inch.
        If workExt Is Nothing Then
            Return False
        End If

        '回答側の図を取得する。

        'あらかじめタイトルから検索すたスライドを取得しておく必要がある
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        ' Only the first picture on the answer slide is used. With several pictures, their
        ' document order decides which one is compared.
        Dim answerPic As DocumentFormat.OpenXml.Presentation.Picture = answerSlide.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.Picture).FirstOrDefault

        'サイズに関する要素を取得する
        Dim answerExt As Extents = answerPic.Descendants(Of Extents).FirstOrDefault

        '図の幅のチェック
        If IsSameVal_OpenXmlSimpleType(workExt.Cx, answerExt.Cx) = False Then
            Return False
        End If

        '図の高さのチェック
        If IsSameVal_OpenXmlSimpleType(workExt.Cy, answerExt.Cy) = False Then
            Return False
        End If

        Return True
    End Function

End Class
