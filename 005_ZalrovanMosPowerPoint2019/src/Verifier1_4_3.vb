' Grades a section exercise by reading the section list from the first presentation-level
' extension of both the work file and the answer file. Two files that both lack a section list
' pass, and a file where only one side has it fails. Otherwise the sections are paired in order.
' Each pair must have the same name, and the first slide of each section must have the same title,
' found by slide id through Slides.GetById.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Imports DML = DocumentFormat.OpenXml.Drawing

Imports A = DocumentFormat.OpenXml.Drawing
Imports A14 = DocumentFormat.OpenXml.Office2010.Drawing
Imports DGM = DocumentFormat.OpenXml.Drawing.Diagrams
Imports P = DocumentFormat.OpenXml.Presentation
Imports X = DocumentFormat.OpenXml

Imports Zalrovan.Mos.Mos2016.Core

Imports P14 = DocumentFormat.OpenXml.Office2010.PowerPoint

''' <summary>
''' 1_4_3.pptxの採点クラス
''' </summary>
Public Class Verifier1_4_3
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 採点処理実行
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean
        '-----セクションが独自設定されているか----------
        Dim sectionListWork As P14.SectionList
        Dim sectionListModel As P14.SectionList

        ' Sections live inside the presentation's extension list, so a work file without one
        ' cannot hold sections and fails.
        If Me.WorkDocument.Presentation.ExtensionList Is Nothing Then
            Return False
        End If

        Dim setctionListWork As IEnumerable(Of P.PresentationExtension) =
            Me.WorkDocument.Presentation.ExtensionList.Elements(Of P.PresentationExtension)

        ' An extension list with no PresentationExtension children fails in the same way.
        If setctionListWork.Count() = 0 Then
            Return False
        End If

        ' Only the first extension is searched, so a section list held in a later extension is not
        ' seen.
        Dim presentationExtensionListWork As P.PresentationExtension =
            setctionListWork.FirstOrDefault

        Dim setctionListModel As IEnumerable(Of P.PresentationExtension) =
            Me.AnswerDocument.Presentation.ExtensionList.Elements(Of P.PresentationExtension)

        Dim presentationExtensionListAnswer As P.PresentationExtension =
            setctionListModel.FirstOrDefault()

        sectionListWork = presentationExtensionListWork.Elements(Of P14.SectionList).FirstOrDefault
        sectionListModel = presentationExtensionListAnswer.Elements(Of P14.SectionList).FirstOrDefault
        ' Xor is True when exactly one side lacks a section list, which is a mismatch.
        If (sectionListWork Is Nothing) Xor (sectionListModel Is Nothing) Then
            Return False
        End If

        ' Having no sections in either file counts as a match.
        If sectionListWork Is Nothing AndAlso sectionListModel Is Nothing Then
            '両方ともセクションが設定されていない場合
            Return True
        End If

        Dim iwworkList As IEnumerable(Of P14.Section) =
            sectionListWork.Elements(Of P14.Section)
        Dim iwmoList As IEnumerable(Of P14.Section) =
            sectionListModel.Elements(Of P14.Section)

        ' Section counts must agree; for example, three work sections against two answer sections
        ' returns False.
        If iwworkList.Count() <> iwmoList.Count() Then
            Return False
        End If

        ' Sections are paired by index, so the same sections in a different order fail on name or
        ' title.
        For i As Integer = 0 To iwworkList.Count() - 1
            Dim iwWork As P14.Section = iwworkList.ElementAtOrDefault(i)
            Dim iwModel As P14.Section = iwmoList.ElementAtOrDefault(i)

            ' The name comparison receives the answer section first and the work section second.
            If Not Me.IsSameVal_OpenXmlSimpleType(iwModel.Name, iwWork.Name, Nothing) Then
                Return False
            End If

            Dim slideIdListEntryWorkList As IEnumerable(Of P14.SectionSlideIdListEntry) =
                iwWork.SectionSlideIdList.Elements(Of P14.SectionSlideIdListEntry)
            Dim slideIdListEntryAnswerList As IEnumerable(Of P14.SectionSlideIdListEntry) =
                iwModel.SectionSlideIdList.Elements(Of P14.SectionSlideIdListEntry)

            ' Only the first slide entry of each section is compared; later slides in the section
            ' are not checked.
            Dim slideIdListEntryWork As P14.SectionSlideIdListEntry =
                slideIdListEntryWorkList.ElementAtOrDefault(0)

            Dim slideIdListEntryAnswer As P14.SectionSlideIdListEntry =
                slideIdListEntryAnswerList.ElementAtOrDefault(0)

            ' A section that holds no slides matches only another empty section.
            If (slideIdListEntryWork Is Nothing) Xor (slideIdListEntryAnswer Is Nothing) Then
                Return False
            End If
            If slideIdListEntryWork Is Nothing Then
                Continue For
            End If

            ' Section entries hold slide ids, and matching is done on the titles those ids lead
            ' to, so the two files may number their slides differently.
            Dim titleWork As String = Me.WorkDocument.Slides.GetById(slideIdListEntryWork.Id).SlideTitle
            Dim titleModel As String = Me.AnswerDocument.Slides.GetById(slideIdListEntryAnswer.Id).SlideTitle
            ' The shared String.Equals treats two Nothing titles as equal rather than throwing.
            If Not (String.Equals(titleWork, titleModel)) Then
                Return False
            End If
        Next

        ' Every section pair agreed on its name and its first slide title.
        Return True
    End Function

End Class
