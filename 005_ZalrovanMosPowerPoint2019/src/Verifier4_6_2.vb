' Checks slide transitions in the work presentation. Both methods read each slide's
' AlternateContent Choice transition. The transition's Speed must be 0, its duration must equal
' DurationTime, and it must contain a StartSoundAction whose sound is named SoundFileName.
' VerifyInner applies this to every slide. VerifyRealInner, marked for 2019Real, applies it only
' to the first eight slides and accepts any later slides.
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier4_6_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const DurationTime As String = "800"
    Private Const SoundFileName As String = "camera.wav"

    ''' <summary>
    ''' メインの判定処理（判定対象について記述）<br/>
    ''' 必ず継承しなければいけないオーバーライドメソッドです。
    ''' </summary>
    ''' <returns>正答なら true を返却</returns>
    ''' <remarks>共通の判定処理は AbstractVerifier.IsSuccess に記述されています。</remarks>
    Protected Overrides Function VerifyInner() As Boolean


        ' A failure on any one slide rejects the whole presentation; with no slides the loop is
        ' skipped and the result is True.
        For Each slide In WorkDocument.Slides

            Dim aContent = slide.AlternateContent
            If IsNothing(aContent) Then
                Return False
            End If

            Dim Transitio = aContent.Choice.Transition
            If Transitio.Speed <> 0 Then
                Return False
            End If

            If Not String.Equals(DurationTime, Transitio.Duration) Then
                Return False
            End If

            ' The sound action is searched for anywhere under the transition element, and only the
            ' first one found is checked.
            Dim stAction = Transitio.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.StartSoundAction)().FirstOrDefault

            If IsNothing(stAction) Then
                Return False
            End If

            If IsNothing(stAction.Sound) Then
                Return False
            End If

            ' String.Equals is case-sensitive here, so "Camera.wav" fails.
            If Not stAction.Sound.Name.Value.Equals(SoundFileName) Then
                Return False
            End If

        Next

        Return True
    End Function


    ''' <summary>
    ''' 2019Real用
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean


        For index As Integer = 0 To WorkDocument.Slides.Count - 1
            Dim slide = WorkDocument.Slides(index)
            ' Indexes 0 to 7 are checked; slides at index 8 and later match no Case and pass
            ' unchecked.
            Select Case index
                Case < 8
                    '0～7ページ目
                    Dim aContent = slide.AlternateContent
                    If IsNothing(aContent) Then
                        Return False
                    End If

                    Dim Transitio = aContent.Choice.Transition
                    If Transitio.Speed <> 0 Then
                        Return False
                    End If

                    If Not String.Equals(DurationTime, Transitio.Duration) Then
                        Return False
                    End If

                    Dim stAction = Transitio.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.StartSoundAction)().FirstOrDefault

                    If IsNothing(stAction) Then
                        Return False
                    End If

                    If IsNothing(stAction.Sound) Then
                        Return False
                    End If

                    If Not stAction.Sound.Name.Value.Equals(SoundFileName) Then
                        Return False
                    End If
            End Select
        Next

        Return True
    End Function

End Class
