' Checks that the worked presentation has the same slide transitions as the answer presentation,
' pairing slides by index. VerifyInner requires each work slide to hold alternate content with
' both a Choice and a Fallback branch. For each branch, a transition must be present on both sides
' or absent on both; present pairs go to IsSameTransition. IsSameTransition compares only the
' duration and the first sound action, so other transition settings are never looked at. Any
' failed check returns False at once, so True means every slide passed both branches.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Pml = DocumentFormat.OpenXml.Presentation

Public Class Verifier5_3_2
    Inherits AbstractPresentationDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlides As Slides = Me.WorkDocument.Slides
        Dim ansSlides As Slides = Me.AnswerDocument.Slides
        ' A differing slide count fails before any pairing, so the index loop below never reads
        ' past the end of either list.
        If workSlides.Count <> ansSlides.Count Then
            Return False
        End If

        For i As Integer = 0 To workSlides.Count - 1
            Dim workSlide As Slide = workSlides(i)
            Dim ansSlide As Slide = ansSlides(i)
            Dim workAlternateContent As OpenXml.AlternateContent = workSlide.AlternateContent
            ' The work slide must carry alternate content even when the answer slide has no
            ' transition in it.
            If workAlternateContent Is Nothing Then
                Return False
            End If
            Dim workChoice As OpenXml.AlternateContentChoice = workAlternateContent.Choice

            If workChoice Is Nothing Then
                Return False
            End If
            Dim ansChoice As OpenXml.AlternateContentChoice = ansSlide.AlternateContent.Choice
            ' A transition on only one side fails, while both absent skips the comparison for this
            ' branch.
            If (workChoice.Transition Is Nothing) <> (ansChoice.Transition Is Nothing) Then
                Return False
            End If
            If workChoice.Transition IsNot Nothing Then
                If Not IsSameTransition(workChoice.Transition, ansChoice.Transition) Then
                    Return False
                End If
            End If

            ' The Fallback branch gets the same presence and comparison rules as the Choice
            ' branch, so both forms of the transition must agree with the answer.
            Dim workFallback As OpenXml.AlternateContentFallback = workAlternateContent.Fallback
            If workFallback Is Nothing Then
                Return False
            End If
            Dim ansFallback As OpenXml.AlternateContentFallback = ansSlide.AlternateContent.Fallback
            If (workFallback.Transition Is Nothing) <> (ansFallback.Transition Is Nothing) Then
                Return False
            End If
            If workFallback.Transition IsNot Nothing Then
                If Not IsSameTransition(workFallback.Transition, ansFallback.Transition) Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    Private Function IsSameTransition(workTransition As Transition, answerTransition As Transition) As Boolean
        ' Duration is matched by presence first and then by Equals, so two missing durations count
        ' as equal.
        If (workTransition.Duration Is Nothing) <> (answerTransition.Duration Is Nothing) Then
            Return False
        End If

        If workTransition.Duration IsNot Nothing Then
            If Not workTransition.Duration.Equals(answerTransition.Duration) Then
                Return False
            End If
        End If

        ' Only the first SoundAction child of each transition element is read; any later ones are
        ' ignored.
        Dim workSoundAction As Pml.SoundAction = workTransition.Source.Elements(Of Pml.SoundAction)().FirstOrDefault()
        Dim ansSoundAction As Pml.SoundAction = answerTransition.Source.Elements(Of Pml.SoundAction)().FirstOrDefault()
        If (workSoundAction Is Nothing) <> (ansSoundAction Is Nothing) Then
            Return False
        End If

        If workSoundAction IsNot Nothing Then
            ' When both sides have a sound action, the work one must contain a start-sound element
            ' with a sound, otherwise the transitions count as different.
            If workSoundAction.StartSoundAction Is Nothing Then
                Return False
            End If
            If workSoundAction.StartSoundAction.Sound Is Nothing Then
                Return False
            End If
            ' Sounds match by name only.
            If Not IsSameVal_OpenXmlSimpleType(workSoundAction.StartSoundAction.Sound.Name, ansSoundAction.StartSoundAction.Sound.Name, Nothing) Then
                Return False
            End If
        End If

        Return True
    End Function
End Class
