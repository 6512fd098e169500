' Grades a multi-column text exercise by finding the slide with the constant title in both files.
' On each slide it takes the shape with the constant name. The work shape must match the answer
' shape in both the body properties' ColumnCount and the full text.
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
Imports PW = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

''' <summary>
''' 1_4_4.pptxの採点クラス
''' </summary>
Public Class Verifier1_4_4
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 対象のスライドのタイトル名
    ''' </summary>
    Private Const MeanTitleText As String = "製造法による分類 "

    ''' <summary>
    ''' 採点対象のシェイプ名
    ''' </summary>
    Private Const MeanShapeText As String = "コンテンツ プレースホルダー 14"

    ''' <summary>
    ''' 採点処理実行
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean

        ' The title constant ends with a space, and it is passed to GetBySlideTitle unchanged.
        Dim slideWork As PW.Slide =
            Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        Dim slideModel As PW.Slide =
            Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)
        If slideWork Is Nothing Then
            Return False
        End If

        ' 対象のシェイプ
        Dim shapeWork As PW.Shape = slideWork.ShapeTree.GetShapeByName(MeanShapeText)
        ' The shape is found by its name, not by its placeholder type or position.
        Dim shapeModel As PW.Shape = slideModel.ShapeTree.GetShapeByName(MeanShapeText)
        If shapeWork Is Nothing Then
            Return False
        End If

        ' 複数段組が設定されていること
        If shapeWork.TextBody.BodyProperties.ColumnCount <> shapeModel.TextBody.BodyProperties.ColumnCount Then
            ' A different column count, such as one column against two, fails before the text is
            ' looked at.
            Return False
        End If

        '選択している文字列が「等間隔に段組が設定されている」ことを確認する
        ' 行はすべて選択されているかを確認
        If Not shapeWork.TextBody.Text.Equals(shapeModel.TextBody.Text) Then
            ' Text must match the answer exactly, so adding, dropping or editing any line fails
            ' even when the columns are right.
            Return False
        End If

        ' Both the column count and the text agree with the answer.
        Return True
    End Function
End Class
