' Finds the slide titled MeanTitleText in both presentations. It passes when they hold the same
' number of shapes and IsSamePropertySet finds that the SmartArt property sets read by
' GetDiagramPropertySet agree.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier2_6_5
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "田舎暮らしの始め方"

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' 検証の実装を記述します。
    ''' </summary>
    ''' <returns>完全に検証が合格した場合は true を返します。</returns>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As Slide
        workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Slide
        answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' 図形の数チェック
        If workSlide.ShapeTree.Count <> answerSlide.ShapeTree.Count Then
            Return False
        End If

        ' SmartArt
        Dim workPropertySet As PropertySet
        Dim answerPropertySet As PropertySet
        workPropertySet = GetDiagramPropertySet(workSlide)
        ' Only the work side must yield a property set; the answer set goes to IsSamePropertySet
        ' as read.
        If workPropertySet Is Nothing Then
            Return False
        End If
        answerPropertySet = GetDiagramPropertySet(answerSlide)

        If IsSamePropertySet(workPropertySet, answerPropertySet) = False Then
            Return False
        End If

        Return True
    End Function
End Class
