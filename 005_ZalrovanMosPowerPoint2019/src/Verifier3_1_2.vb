' Grades an animation task on the slide with a fixed title by comparing the timing data of the
' work and answer slides. The common time node with id 5 must carry the same preset id and
' subtype, and the graphic build's diagram build setting must be equal. Missing timing, time
' nodes, node 5 or build element on the work side fails.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier3_1_2
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanSlideTitle As String = "散策コース"
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As Slide = WorkDocument().Slides.GetBySlideTitle(MeanSlideTitle)
        If workSlide Is Nothing Then
            Return False
        End If

        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        Dim workTiming As Timing = workSlide.Timing
        If workTiming Is Nothing Then
            Return False
        End If

        Dim answerTiming As Timing = answerSlide.Timing
        Dim workTimeNodes As TimeNodeList = workTiming.TimeNodeList
        If workTimeNodes Is Nothing Then
            Return False
        End If
        Dim answerTimeNodes As TimeNodeList = answerTiming.TimeNodeList
        ' Node id 5 is looked up in both documents, so the effect being graded must keep that id.
        Dim workCommonTimeNode As CommonTimeNode = workTimeNodes.GetCommonTimeNodeById(5)
        If workCommonTimeNode Is Nothing Then
            Return False
        End If

        Dim answerCommonTimeNode As CommonTimeNode = answerTimeNodes.GetCommonTimeNodeById(5)
        If Not workCommonTimeNode.PresetId = answerCommonTimeNode.PresetId Then
            Return False
        End If

        If Not workCommonTimeNode.PresetSubtype = answerCommonTimeNode.PresetSubtype Then
            Return False
        End If

        Dim workBuildSub As BuildSubElement = workTiming.BuildList.BuildGraphics.BuildSubElement
        If workBuildSub Is Nothing Then
            Return False
        End If

        Dim answerBuildSub As BuildSubElement = answerTiming.BuildList.BuildGraphics.BuildSubElement
        ' Uses Equals on the build values, so any difference in how the diagram is built fails.
        If Not workBuildSub.BuildDiagram.Build.Equals(answerBuildSub.BuildDiagram.Build) Then
            Return False
        Else
            Return True
        End If
    End Function

End Class
