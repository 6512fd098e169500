' Finds the titled slide in both documents. The check passes only when the work slide has a
' diagram property set that the base class's IsSamePropertySet judges equal to the answer's.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier1_3_2
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "上高地に咲く花"

    Protected Overrides Function VerifyInner() As Boolean

        Dim WorkSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If WorkSlide Is Nothing Then Return False
        Dim AnswerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'PropertySetオブジェクトを取得
        Dim WorkPropertySet As Diagram.PropertySet = GetDiagramPropertySet(WorkSlide)
        ' A work slide without SmartArt, which gives no property set, fails here.
        If WorkPropertySet Is Nothing Then Return False
        Dim AnswerPropertySet As Diagram.PropertySet = GetDiagramPropertySet(AnswerSlide)

        '期待通りの属性値で作成されたSmartArtグラフィックが
        'スライドに挿入されているかを確認します。
        'SmartArtグラフィックは、ユーザーが自由にカスタマイズできる為、
        '図形構造まで再現することが難しくなります。
        '本項目ではSmartArt自体の不正解を1点として採点します。
        If Not IsSamePropertySet(WorkPropertySet, AnswerPropertySet) Then Return False

        ' Only the property set is graded. The diagram's shapes and text are not compared.
        Return True

    End Function

End Class
