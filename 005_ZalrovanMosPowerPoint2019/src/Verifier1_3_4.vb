' Checks slide visibility in the work presentation against a fixed title list. First, each listed
' title must be found on some slide; then every slide is classified by its title. Listed slides
' must have Show False and other titled slides must have Show True, while slides with neither a
' SlideTitle nor a CenteredTitle are not checked.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
'''ジョブ1.3.4の検証を行います。
''' </summary>
Public Class Verifier1_3_4
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Titles of the slides that must end up with Show False; Contains compares them exactly
    ''' against SlideTitle or CenteredTitle.
    ''' </summary>
    Private Shared ReadOnly Property SlideTitles As New List(Of String) From {
        "東京と上高地の気温の差"
    }

    ''' <summary>
    ''' 検証の内部処理を行います。
    ''' </summary>
    ''' <returns>検証結果</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '指定されたスライドタイトルを持つスライドがあることを確認する
        ' ※該当タイトルのスライドがない場合、Nothing
        Dim MeanSlide As Slide
        Dim MeanSlideTitle As String
        For Each MeanSlideTitle In SlideTitles
            MeanSlide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)

            ' Any listed title that GetBySlideTitle cannot find fails the job before visibility is
            ' examined.
            If MeanSlide Is Nothing Then Return False
        Next

        '「リボン」上の「スライドショーを開始する」にある「他のスライドをスライドショーで表示する」の設定が
        ' 課題指示通りであることを確認する

        '課題指示に含まれないスライドの場合は他のスライドをスライドショーで表示するが行われていることを検証する
        For Each _Slide In WorkDocument.Slides
            ' SlideTitle takes precedence: when it is set, CenteredTitle is never consulted, even
            ' if only the centered title would match a listed one.
            If _Slide.SlideTitle IsNot Nothing Then
                If SlideTitles.Contains(_Slide.SlideTitle) Then
                    '課題指示に含まれているスライドタイトルの場合は「他のスライドをスライドショーで表示する」が設定されていることを検証する
                    If _Slide.Show = True Then Return False
                Else
                    '課題指示に含まれないスライドは「他のスライドをスライドショーで表示する」が設定されていることを検証する
                    If _Slide.Show = False Then Return False
                End If
            ElseIf _Slide.CenteredTitle IsNot Nothing Then
                If SlideTitles.Contains(_Slide.CenteredTitle) Then
                    '課題指示に含まれているスライドタイトルの場合は「他のスライドをスライドショーで表示する」が設定されていることを検証する
                    If _Slide.Show = True Then Return False
                Else
                    '課題指示に含まれないスライドは「他のスライドをスライドショーで表示する」が設定されていることを検証する
                    If _Slide.Show = False Then Return False
                End If
            End If
        Next

        Return True

    End Function

End Class
