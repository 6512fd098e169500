' Grades a SmartArt exercise by finding the slide with the constant title in both files through
' GetBySlideTitle. It first requires the two slides to have the same number of shapes. It then
' reads each slide's diagram PropertySet through GetDiagramPropertySet and lets IsSamePropertySet
' decide the result.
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
Imports PWD = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram

''' <summary>
''' 1_4_2.pptxの採点クラス
''' </summary>
Public Class Verifier1_4_2
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' 対象のスライドのタイトル名
    ''' </summary>
    Private Const MeanTitleText As String = "色による分類"

    ''' <summary>
    ''' 採点処理実行
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim slideWork As PW.Slide =
            Me.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' Grading stops at once when the work file has no slide with that title.
        If slideWork Is Nothing Then
            Return False
        End If

        Dim slideModel As PW.Slide =
            Me.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        'SmartArtをpptxに挿入した場合、type=asstで１図形追加されていた
        'それ以外の図形追加・削除は考慮しない
        Dim shapeTreeWorkCnt As Integer = slideWork.ShapeTree.Count()
        Dim shapeTreeAnswerCnt As Integer = slideModel.ShapeTree.Count()
        ' Only the number of shapes is compared, not which shapes they are; for example, three
        ' shapes in the work slide against four in the answer fails.
        If shapeTreeWorkCnt <> shapeTreeAnswerCnt Then
            Return False
        End If

        'SmartArt挿入にてPropertySetを取得
        Dim propertySetWork As PWD.PropertySet = Me.GetDiagramPropertySet(slideWork)
        ' Grading stops when the work slide yields no property set, since there is then nothing to
        ' compare.
        If propertySetWork Is Nothing Then
            Return False
        End If

        Dim propertySetAnswer As PWD.PropertySet = Me.GetDiagramPropertySet(slideModel)

        ' From here the outcome rests wholly on IsSamePropertySet.
        If Not IsSamePropertySet(propertySetWork, propertySetAnswer) Then
            Return False
        End If


        Return True
    End Function


End Class
