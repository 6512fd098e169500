' Compares the presentation's sections, stored in the Office 2010 section list of the first
' presentation extension, against the answer document. Sections are matched by position: each pair
' must have the same name, and the slides listed first in each must have equal titles. A work file
' with no extension list fails, and when neither side has a section list the check passes.
Imports Zalrovan.Mos.Mos2016.Core

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Office2010.PowerPoint
Imports DocumentFormat.OpenXml.Presentation

Public Class Verifier2_4_3
    Inherits AbstractPresentationDocumentVerifier


    ''' <summary>
    ''' スライドを検証します。
    ''' </summary>
    ''' <returns>[True]検証結果に問題がない場合。それ以外の場合は[False]。</returns>
    Protected Overrides Function VerifyInner() As Boolean
        ' Without an extension list the work document cannot hold sections.
        If WorkDocument.Presentation.ExtensionList Is Nothing Then
            Return False
        End If
        Dim workPresentationExtensionList As IEnumerable(Of PresentationExtension) = WorkDocument.Presentation.ExtensionList.Elements(Of PresentationExtension)
        If workPresentationExtensionList.Count = 0 Then
            Return False
        End If

        Dim workPresentationExtension As PresentationExtension = workPresentationExtensionList.FirstOrDefault
        Dim answerPresentationExtension As PresentationExtension = AnswerDocument.Presentation.ExtensionList.Elements(Of PresentationExtension)().FirstOrDefault

        Dim workSectionList As Office2010.PowerPoint.SectionList = workPresentationExtension.Elements(Of Office2010.PowerPoint.SectionList).FirstOrDefault
        Dim answerSectionList As Office2010.PowerPoint.SectionList = answerPresentationExtension.Elements(Of Office2010.PowerPoint.SectionList).FirstOrDefault

        ' A section list present on only one side fails.
        If (workSectionList Is Nothing) Xor (answerSectionList Is Nothing) Then
            Return False
        ElseIf (workSectionList Is Nothing) AndAlso (answerSectionList Is Nothing) Then
            Return True
        End If

        Dim workSections As IEnumerable(Of Section) = workSectionList.Elements(Of Section)
        Dim answerSections As IEnumerable(Of Section) = answerSectionList.Elements(Of Section)
        ' Sections are paired by index, so the same sections in a different order fail on name.
        If workSections.Count <> answerSections.Count Then
            Return False
        End If


        Dim workSection As Office2010.PowerPoint.Section
        Dim answerSection As Office2010.PowerPoint.Section
        Dim workSectionSlideIdListEntrys As IEnumerable(Of SectionSlideIdListEntry)
        Dim answerSectionSlideIdListEntrys As IEnumerable(Of SectionSlideIdListEntry)
        Dim workSectionSlideIdListEntry As SectionSlideIdListEntry
        Dim answerSectionSlideIdListEntry As SectionSlideIdListEntry

        Dim workSlideSectionTitle As String = String.Empty
        Dim answerSlideSectionTitle As String = String.Empty

        For iCount As Integer = 0 To workSections.Count - 1
            workSection = workSections.ElementAtOrDefault(iCount)
            answerSection = answerSections.ElementAtOrDefault(iCount)

            ' The section names must be equal.
            If IsSameVal_OpenXmlSimpleType(Of StringValue)(answerSection.Name, workSection.Name, Nothing) = False Then
                Return False
            End If

            workSectionSlideIdListEntrys = workSection.SectionSlideIdList.Elements(Of SectionSlideIdListEntry)

            answerSectionSlideIdListEntrys = answerSection.SectionSlideIdList.Elements(Of SectionSlideIdListEntry)
            ' Only each section's first slide entry is compared; later slides in the section are
            ' not checked.
            workSectionSlideIdListEntry = workSectionSlideIdListEntrys(0)
            answerSectionSlideIdListEntry = answerSectionSlideIdListEntrys(0)
            ' When neither section has a first entry, that pair is skipped; when only one has one,
            ' the check fails.
            If (workSectionSlideIdListEntry Is Nothing) Xor (answerSectionSlideIdListEntry Is Nothing) Then
                Return False
            ElseIf (workSectionSlideIdListEntry Is Nothing) AndAlso (answerSectionSlideIdListEntry Is Nothing) Then
                Continue For
            End If
            '先頭のスライド（タイトルスライド）の取得
            workSlideSectionTitle = WorkDocument.Slides.GetById(workSectionSlideIdListEntry.Id).SlideTitle
            answerSlideSectionTitle = AnswerDocument.Slides.GetById(answerSectionSlideIdListEntry.Id).SlideTitle

            If String.Equals(workSlideSectionTitle, answerSlideSectionTitle) = False Then
                Return False
            End If

        Next

        Return True
    End Function


End Class
