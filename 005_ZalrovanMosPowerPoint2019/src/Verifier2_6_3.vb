' Checks the slide order and sections of the work presentation against the answer. Slide counts
' must agree, and then each slide index is checked in turn. At index 0 the code makes a single
' comparison of the first presentation extension, using IsSameSectionList; index 1 compares
' CenteredTitle, and every later index compares SlideTitle. A title check fails when only one side
' is Nothing and passes when both are.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports PresentationExtension = DocumentFormat.OpenXml.Presentation.PresentationExtension

Public Class Verifier2_6_3
    Inherits AbstractPresentationDocumentVerifier
    Private Const StartSlideName As String = ""
    ' Slide最終スライド
    Private Const LastSlideName As String = """田舎暮らし""に関するお問い合わせ"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' 検証の実装を記述します。
    ''' </summary>
    ''' <returns>完全に検証が合格した場合は true を返します。</returns>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlides As Slides
        Dim answerSlides As Slides
        workSlides = WorkDocument.Slides
        answerSlides = AnswerDocument.Slides

        ' 存在確認
        If workSlides.Count <> answerSlides.Count Then
            Return False
        End If

        Dim workSlide As Slide
        Dim answerSlide As Slide

        ' 文字列タイトル
        Dim workText As String = String.Empty
        Dim answerText As String = String.Empty
        Dim work_CenteredTitle As String = String.Empty
        Dim answer_CenteredTitle As String = String.Empty

        For index As Integer = 0 To workSlides.Count - 1

            ' キャスト
            workSlide = workSlides(index)
            answerSlide = answerSlides(index)

            ' The Select runs the section comparison once, at the first slide, rather than for
            ' each slide, and index 1 reads CenteredTitle rather than SlideTitle.
            Select Case index
                Case 0
                    If WorkDocument.Presentation.ExtensionList Is Nothing Then
                        Return False
                    End If

                    Dim workSections As IEnumerable(Of PresentationExtension) = _
                        WorkDocument.Presentation.ExtensionList.Elements(Of PresentationExtension)()
                    ' A work presentation whose extension list has no PresentationExtension fails;
                    ' the answer side is expected to have one.
                    If workSections.Count = 0 Then
                        Return False
                    End If

                    Dim workSection As PresentationExtension = workSections.FirstOrDefault
                    Dim answerSection As PresentationExtension = AnswerDocument.Presentation.ExtensionList.Elements(Of PresentationExtension)().FirstOrDefault

                    ' Only the first extension from each document is compared, and Nothing is
                    ' passed as the third argument.
                    If IsSameSectionList(workSection, answerSection, Nothing) = False Then
                        Return False
                    End If
                Case 1
                    ' 所定の文字列タイトル

                    work_CenteredTitle = workSlide.CenteredTitle
                    answer_CenteredTitle = answerSlide.CenteredTitle
                    ' タイトルの値存在確認
                    If (work_CenteredTitle Is Nothing Xor answer_CenteredTitle Is Nothing) Then
                        Return False
                    End If
                    ' タイトルの値チェック
                    If work_CenteredTitle IsNot Nothing AndAlso answer_CenteredTitle IsNot Nothing Then
                        If work_CenteredTitle.Equals(answer_CenteredTitle) = False Then
                            Return False
                        End If
                    End If

                Case Else

                    ' タイトルのテキスト
                    workText = workSlide.SlideTitle
                    answerText = answerSlide.SlideTitle

                    ' タイトルの値存在確認
                    If (workText Is Nothing Xor answerText Is Nothing) Then
                        Return False
                    End If

                    ' タイトルの値チェック
                    If workText IsNot Nothing AndAlso answerText IsNot Nothing Then
                        If workText.Equals(answerText) = False Then
                            Return False
                        End If
                    End If
            End Select
        Next

        Return True
    End Function

#Region "検証用共通関数"

#End Region
End Class
