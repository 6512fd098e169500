' Compares the slide structure of the work and answer presentations slide by slide, after
' requiring equal slide counts. Slide 0 is matched on its centered title, slide 1 on the section
' list in each file's first presentation extension, and each later slide on its slide title. A
' title that is Nothing on one side only fails, while Nothing on both sides passes.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_4_2
    Inherits AbstractPresentationDocumentVerifier


    Protected Overrides Function VerifyInner() As Boolean

        Dim wSlides As Slides = Me.WorkDocument.Slides
        Dim aSlides As Slides = Me.AnswerDocument.Slides

        '数が一致しない場合
        If wSlides.Count <> aSlides.Count Then
            Return False
        End If

        Dim wSlide As Slide
        Dim aSlide As Slide
        Dim wSlidetitle As String = String.Empty
        Dim aSlidetitle As String = String.Empty

        Dim wContectText As String = String.Empty
        Dim aContectText As String = String.Empty


        For i As Integer = 0 To wSlides.Count - 1
            wSlide = wSlides(i)
            aSlide = aSlides(i)

            Select Case i
                Case Is = 0
                    wContectText = wSlide.CenteredTitle
                    aContectText = aSlide.CenteredTitle

                    ' Xor is True when exactly one title is Nothing. For example, work Nothing
                    ' against answer "X" fails, while both Nothing falls through.
                    If wContectText Is Nothing Xor aContectText Is Nothing Then
                        Return False
                    End If
                    If wContectText Is Nothing = False AndAlso aContectText Is Nothing = False Then
                        '①タイトルが異なる場合
                        If wContectText.Equals(aContectText) = False Then
                            Return False
                        End If
                    End If
                ' Because the section check sits in the index-1 case, it runs once per call and
                ' only when there are at least two slides.
                Case Is = 1
                    '②指定したセクションが異なる場合
                    If Me.WorkDocument.Presentation.ExtensionList Is Nothing Then
                        Return False
                    Else
                        Dim presentationExtensions = Me.WorkDocument.Presentation.ExtensionList.Elements(Of DocumentFormat.OpenXml.Presentation.PresentationExtension)
                        '抽出したデータのセクション数が０の場合
                        If presentationExtensions.Count = 0 Then
                            Return False
                        Else
                            ' Only the first PresentationExtension of each presentation is passed
                            ' to IsSameSectionList.
                            Dim wExtension = presentationExtensions.FirstOrDefault()
                            Dim aExtension = Me.AnswerDocument.Presentation.ExtensionList.Elements(Of DocumentFormat.OpenXml.Presentation.PresentationExtension).FirstOrDefault
                            If IsSameSectionList(wExtension, aExtension, Nothing) = False Then
                                Return False
                            End If
                        End If
                    End If
                Case Else
                    ' Slides from index 2 onward use SlideTitle instead of CenteredTitle, with the
                    ' same one-sided-Nothing rule.
                    wSlidetitle = wSlide.SlideTitle
                    aSlidetitle = aSlide.SlideTitle
                    If wSlidetitle Is Nothing Xor aSlidetitle Is Nothing Then
                        Return False
                    End If
                    If wSlidetitle Is Nothing = False AndAlso aSlidetitle Is Nothing = False Then
                        '①タイトルが異なる場合
                        If wSlidetitle.Equals(aSlidetitle) = False Then
                            Return False
                        End If
                    End If
            End Select

        Next

        Return True

    End Function
End Class
