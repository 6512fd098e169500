' Compares the text body of the named shape on the slide with the target title in the working and
' answer presentations. The column count must match, and the paragraphs must be equal in number
' and in text, in order, with style ignored.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier5_3_3
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 対象スライドのタイトル
    ''' </summary>
    ''' <remarks>
    ''' 2つのRecycle（リサイクル）（SlideNumber=9）　・・・ 個別
    ''' NOTE:
    '''  対象の図は、元の検証コードではsliedeid="25"のスライドの
    '''  ようですが、たぶんユニークなスライドタイトルだと思いますので
    '''  直接指定にします。
    ''' </remarks>
    Private Const MeanTitleText As String = "2つのRecycle（リサイクル）"

    ''' <summary>
    ''' 対象のテキストボディのシェイプ名称
    ''' </summary>
    Private Const MeanShapeName As String = "コンテンツ プレースホルダ 7"

    Protected Overrides Function VerifyInner() As Boolean

        ' 対象スライドを取得し、総段数および文字出力の内容をチェック
        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' TextBodyを取得
        Dim workShape = workSlide.ShapeTree.GetShapeByName(MeanShapeName)
        ' The shape is found by name, so renaming the placeholder in the working file makes the
        ' check fail.
        If workShape Is Nothing Then Return False
        Dim workTextBody As TextBody = workShape.TextBody
        Dim answerTextBody As TextBody = answerSlide.ShapeTree.GetShapeByName(MeanShapeName).TextBody

        ' 段数(ColumnCount)は等しいこと
        If workTextBody.BodyProperties.ColumnCount <> answerTextBody.BodyProperties.ColumnCount Then Return False

        ' テキストの内容が同一であればよい(スタイル属性については判定しない)
        If workTextBody.Paragraphs.Count <> answerTextBody.Paragraphs.Count Then Return False
        ' Paragraphs are paired by index. The same text split into 3 paragraphs against 2 fails on
        ' the count before any text is compared.
        For i As Integer = 0 To workTextBody.Paragraphs.Count - 1
            ' String.Equals here is ordinal and case-sensitive, so a difference only in letter
            ' case fails.
            If Not workTextBody.Paragraphs(i).Text.Equals(answerTextBody.Paragraphs(i).Text) Then
                Return False
            End If
        Next

        Return True

    End Function

End Class
