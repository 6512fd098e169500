' Checks the slide titled MeanTitleText. The work slide must exist and its shape-tree count must
' equal the answer's. The results of the base helper GetDiagramPropertySet for both slides must
' then pass IsSamePropertySet.
Imports Zalrovan.Mos.Mos2016.Core
Imports P = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_6_5
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "リニューアルのポイント"

    ''' <summary>
    ''' メインの判定処理（判定対象について記述）<br/>
    ''' 必ず継承しなければいけないオーバーライドメソッドです。
    ''' </summary>
    ''' <returns>正答なら true を返却</returns>
    ''' <remarks>共通の判定処理は AbstractVerifier.IsSuccess に記述されています。</remarks>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide As P.Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If workSlide Is Nothing Then Return False

        Dim answerSlide As P.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' A count mismatch fails before any property set is read.
        If workSlide.ShapeTree.Count <> answerSlide.ShapeTree.Count Then Return False

        Dim workPropertySet = GetDiagramPropertySet(workSlide)

        ' A Nothing result for the work slide fails before the answer's property set is fetched.
        If workPropertySet Is Nothing Then Return False

        Dim answerPropertySet = GetDiagramPropertySet(answerSlide)

        If Not IsSamePropertySet(workPropertySet, answerPropertySet) Then Return False

        Return True
    End Function

End Class
