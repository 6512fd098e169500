' Finds the titled slide in both the working and answer documents and compares the text of the
' shape at index 1 in each; the working slide fails if its shape tree holds only one shape.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

''' <summary>
''' 5-2-2 「受講者数を増やすには」スライドに解答ファイルと同じテキストが入力されたテキストボックスが挿入されていることを検証
''' </summary>
''' <remarks></remarks>
Public Class Verifier5_2_2
    Inherits AbstractPresentationDocumentVerifier

    ' スライドタイトル：受講者数を増やすには
    Private Const MeanTitleText As String = "受講者数を増やすには"

    Protected Overrides Function VerifyInner() As Boolean

        ' 問題、解答のスライドを取得
        Dim workSlide As Presentation.Slide = MyBase.WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        Dim answerSlide As Presentation.Slide = MyBase.AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' 問題ファイルにテキストボックスが挿入されていることを検証
        If workSlide.ShapeTree.Count = 1 Then
            Return False
        End If
        Dim workShape = workSlide.ShapeTree(1)
        Dim answerShape = answerSlide.ShapeTree(1)

        ' テキストの検証
        If Not workShape.InnerText.Equals(answerShape.InnerText) Then
            Return False
        End If

        Return True
    End Function
End Class
