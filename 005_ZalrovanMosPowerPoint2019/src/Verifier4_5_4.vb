' Compares the animation timing of the slide titled MeanTitleText in the work document with the
' same slide in the answer document. VerifyInner requires both slides to have timing.
' IsSameAnimation then looks up common time nodes 1 to 5 by id. IsSameCommonTimeNode1 compares
' node 1's duration, type, restart and sequence settings, nodes 2 to 4 only have to exist in the
' work file, and IsSameCommonTimeNode5 compares node 5's preset and animate values. Any mismatch
' or missing work node returns False.
Imports System.Linq
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier4_5_4
    Inherits AbstractPresentationDocumentVerifier


    Const MeanTitleText As String = "競合上の優位性"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As PowerPoint2016Wrapper.Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False

        Dim answerSlide As PowerPoint2016Wrapper.Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        Dim workTiming As PowerPoint2016Wrapper.Presentation.Timing = workSlide.Timing
        ' A work slide without timing fails before any time node is compared.
        If workTiming Is Nothing Then Return False
        Dim answerTiming As PowerPoint2016Wrapper.Presentation.Timing = answerSlide.Timing
        If answerTiming Is Nothing Then Return False

        If IsSameAnimation(workTiming, answerTiming) = False Then Return False

        Return True
    End Function

    Private Function IsSameAnimation(workTiming As PowerPoint2016Wrapper.Presentation.Timing, answerTiming As PowerPoint2016Wrapper.Presentation.Timing) As Boolean
        Dim workTimNodeList = workTiming.TimeNodeList
        If workTimNodeList Is Nothing Then Return False
        Dim answerTimNodeList = answerTiming.TimeNodeList

        'id="1" の確認
        Dim workCommonTimeNode = workTimNodeList.GetCommonTimeNodeById(1)
        If workCommonTimeNode Is Nothing Then Return False
        Dim answerCommonTimeNode = answerTimNodeList.GetCommonTimeNodeById(1)
        If IsSameCommonTimeNode1(workCommonTimeNode, answerCommonTimeNode) = False Then Return False

        'id="2"  の確認
        workCommonTimeNode = workTimNodeList.GetCommonTimeNodeById(2)
        ' For ids 2 to 4, the check only requires the work node to exist.
        If workCommonTimeNode Is Nothing Then Return False
        answerCommonTimeNode = answerTimNodeList.GetCommonTimeNodeById(2)
        'Id="3"  の確認
        workCommonTimeNode = workTimNodeList.GetCommonTimeNodeById(3)
        If workCommonTimeNode Is Nothing Then Return False
        answerCommonTimeNode = answerTimNodeList.GetCommonTimeNodeById(3)
        'Id="4" の確認
        workCommonTimeNode = workTimNodeList.GetCommonTimeNodeById(4)
        If workCommonTimeNode Is Nothing Then Return False
        answerCommonTimeNode = answerTimNodeList.GetCommonTimeNodeById(4)
        'id="5" の確認
        workCommonTimeNode = workTimNodeList.GetCommonTimeNodeById(5)
        If workCommonTimeNode Is Nothing Then Return False
        answerCommonTimeNode = answerTimNodeList.GetCommonTimeNodeById(5)
        If IsSameCommonTimeNode5(workCommonTimeNode, answerCommonTimeNode) = False Then Return False

        Return True
    End Function

    Private Function IsSameCommonTimeNode1(workCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode, answerCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode) As Boolean

        ' Xor is True when exactly one side has a Duration, so a duration present in one file and
        ' absent in the other fails; when both are absent, the comparison below is skipped.
        If workCommonTimeNode.Duration Is Nothing Xor
           answerCommonTimeNode.Duration Is Nothing Then Return False
        If Not workCommonTimeNode.Duration Is Nothing Then
            If workCommonTimeNode.Duration.Equals(answerCommonTimeNode.Duration) = False Then Return False
        End If
        ' Node type and restart behaviour must match exactly.
        If workCommonTimeNode.NodeType <> answerCommonTimeNode.NodeType Then Return False
        If workCommonTimeNode.Restart <> answerCommonTimeNode.Restart Then Return False

        Dim workChildTimeNodeList = workCommonTimeNode.ChildTimeNodeList
        If workChildTimeNodeList Is Nothing Then Return False
        Dim answerChildTimeNodeList = answerCommonTimeNode.ChildTimeNodeList
        Dim workSequenceTimeNode = workChildTimeNodeList.SequenceTimeNode
        If workSequenceTimeNode Is Nothing Then Return False
        Dim answerSequenceTimeNode = answerChildTimeNodeList.SequenceTimeNode
        ' Xor fails the check when Concurrent is True on one side only.
        If workSequenceTimeNode.Concurrent Xor answerSequenceTimeNode.Concurrent Then Return False
        If workSequenceTimeNode.NextAction <> answerSequenceTimeNode.NextAction Then Return False
        Return True
    End Function

    Private Function IsSameCommonTimeNode5(workCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode, answerCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode) As Boolean

        ' The preset id must match, so a different effect fails even if its values agree.
        If workCommonTimeNode.PresetId <> answerCommonTimeNode.PresetId Then Return False

        Dim workAnimateElements = workCommonTimeNode.Source.ChildTimeNodeList.Descendants(Of Animate)
        Dim answerAnimateElements = answerCommonTimeNode.Source.ChildTimeNodeList.Descendants(Of Animate)
        ' Animate elements are paired by position, so both files need the same number of them, in
        ' the same order.
        If workAnimateElements.Count <> answerAnimateElements.Count Then Return False
        'attributeName
        Dim workAttributeName = workCommonTimeNode.Source.Descendants(Of AttributeName).FirstOrDefault
        Dim answerAttributeName = answerCommonTimeNode.Source.Descendants(Of AttributeName).FirstOrDefault
        If workAttributeName.InnerText.Equals(answerAttributeName.InnerText) = False Then Return False
        'Animate
        For animateCount As Integer = 0 To workAnimateElements.Count - 1
            Dim workTimeAnimateValueList = workAnimateElements.ElementAtOrDefault(animateCount).TimeAnimateValueList
            Dim answerTimeAnimateValueList = answerAnimateElements.ElementAtOrDefault(animateCount).TimeAnimateValueList
            ' Each paired Animate must hold the same number of time-animate values; for example, 2
            ' against 3 fails.
            If workTimeAnimateValueList.Count <> answerTimeAnimateValueList.Count Then Return False
            'animate value
            For tavCount As Integer = 0 To workTimeAnimateValueList.Count - 1
                ' Only the first FloatVariantValue in each value is taken. The two are compared
                ' through IsSameVal_OpenXmlSimpleType with Nothing as the third argument, and the
                ' check fails if that call returns False.
                Dim workVal = workTimeAnimateValueList.ElementAtOrDefault(tavCount).Descendants(Of FloatVariantValue).FirstOrDefault
                Dim answerVal = answerTimeAnimateValueList.ElementAtOrDefault(tavCount).Descendants(Of FloatVariantValue).FirstOrDefault
                If IsSameVal_OpenXmlSimpleType(workVal.Val, answerVal.Val, Nothing) = False Then Return False
            Next
        Next
        Return True
    End Function

End Class
