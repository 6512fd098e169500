' Passes when the first table found under the slide titled MeanTitleText has the same text as the
' first table on the answer slide with that title. The comparison is made by the inherited
' IsSameTableString.
Imports DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Extensions

''' <summary>
'''   1.5.3 表を別のファイルからコピーする
''' </summary>
Public Class Verifier1_5_3
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "ペットホテル料金表"

    Protected Overrides Function VerifyInner() As Boolean

        ' スライドの取得
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If workSlide Is Nothing Then
            Return False
        End If

        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' Descendants searches at any depth, so it reaches tables nested inside graphic frames and
        ' takes the first one in document order.
        Dim workTable = workSlide.ShapeTree.Source.Descendants(Of Table)().FirstOrDefault()

        If workTable Is Nothing Then
            Return False
        End If

        Dim answerTable = answerSlide.ShapeTree.Source.Descendants(Of Table)().FirstOrDefault()

        ' Only the table text is compared, so formatting differences between the two tables do not
        ' affect the result.
        Return IsSameTableString(workTable, answerTable)

    End Function

End Class
