' Compares the SmartArt property set on the slide with this title in the work presentation against
' the one on the matching slide in the answer presentation. Both sets come from the base class's
' GetDiagramPropertySet and are compared with IsSamePropertySet. A missing work slide or work
' property set fails the check before any comparison.
Imports System
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports DocumentFormat.OpenXml

Public Class Verifier1_2_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "オンライントレードを使ってみよう"

    Protected Overrides Function VerifyInner() As Boolean

        'あらかじめ検索すたスライドを取得しておく必要がある
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        'スライドが取得出来たかどうか
        If workSlide Is Nothing Then
            Return False
        End If

        '回答ファイルのスライドを取得
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'SmartArtグラフィックスのプロパティーセットを取得する
        Dim workSlidePropertySet As Diagram.PropertySet = MyBase.GetDiagramPropertySet(workSlide)

        If workSlidePropertySet Is Nothing Then
            Return False
        End If

        Dim answerSlidePropertySet As Diagram.PropertySet = MyBase.GetDiagramPropertySet(answerSlide)

        ' Any difference found by the base comparison fails the whole check.
        If IsSamePropertySet(workSlidePropertySet, answerSlidePropertySet) = False Then
            Return False
        End If

        Return True
    End Function

End Class
