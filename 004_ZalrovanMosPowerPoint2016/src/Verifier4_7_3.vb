' Checks a diagram on the slide with the fixed title. Work and answer slides must have equal shape
' counts, and the work slide must yield a diagram property set. That set is then compared with the
' answer's through the inherited IsSamePropertySet.
Imports Zalrovan.Mos.Mos2016.Core
Imports P = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

''' <summary>
''' PowerPoint　組織図ダイアグラム
''' </summary>
Public Class Verifier4_7_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "ライセンス取得までの流れ"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If workSlide Is Nothing Then Return False

        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        If workSlide.ShapeTree.Count <> answerSlide.ShapeTree.Count Then Return False

        Dim workDgmPropSet = GetDiagramPropertySet(workSlide)
        ' A work slide without a diagram fails before any comparison.
        If workDgmPropSet Is Nothing Then Return False

        Dim answerDgmPropSet = GetDiagramPropertySet(answerSlide)

        If Not IsSamePropertySet(workDgmPropSet, answerDgmPropSet) Then Return False

        Return True
    End Function

End Class
