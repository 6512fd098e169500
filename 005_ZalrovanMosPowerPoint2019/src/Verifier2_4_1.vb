' Finds the slide titled 参考資料2 in both the work and answer documents and requires the same number
' of shapes on each. It then compares the diagram property sets obtained from the two slides with
' the inherited IsSamePropertySet.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier2_4_1
    Inherits AbstractPresentationDocumentVerifier

    Const MeanTitleText As String = "参考資料2"

    ''' <summary>
    ''' スライドを検証します。
    ''' </summary>
    ''' <returns>[True]検証結果に問題がない場合。それ以外の場合は[False]。</returns>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If

        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide.ShapeTree.Count <> answerSlide.ShapeTree.Count Then
            Return False
        End If


        Dim workDiagramPropertySet As PropertySet = GetDiagramPropertySet(workSlide)
        ' A work slide from which no property set is obtained fails outright.
        If workDiagramPropertySet Is Nothing Then
            Return False
        End If

        Dim answerDiagramPropertySet As PropertySet = GetDiagramPropertySet(answerSlide)
        If IsSamePropertySet(workDiagramPropertySet, answerDiagramPropertySet) = False Then
            Return False
        End If

        Return True
    End Function

End Class
