' Checks that a slide found by title has the same animation settings in the work and answer
' presentations. Every CommonTimeNode under the slide is collected in document order on both
' sides. The counts must match, and then nodes are paired by position and compared on preset ID,
' preset class and node type.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

Public Class Verifier5_1_5
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "濃度による種類"

    Protected Overrides Function VerifyInner() As Boolean

        ' 見出しに設定されている内容を比較
        Dim workMeanSlide As Presentation.Slide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If workMeanSlide Is Nothing Then
            Return False
        End If
        Dim answerMeanSlide As Presentation.Slide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        Dim workDescendants As IEnumerable(Of DocumentFormat.OpenXml.Presentation.CommonTimeNode) = workMeanSlide.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.CommonTimeNode)
        Dim answerDescendants As IEnumerable(Of DocumentFormat.OpenXml.Presentation.CommonTimeNode) = answerMeanSlide.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.CommonTimeNode)

        If workDescendants.Count <> answerDescendants.Count Then
            Return False
        End If

        ' Pairing is by position, so effects added in a different order fail wherever the nodes at
        ' the same index differ.
        For currentIndex As Integer = 0 To workDescendants.Count - 1

            ' アニメーションの種類を一致
            If IsSameVal_OpenXmlSimpleType(workDescendants(currentIndex).PresetId, answerDescendants(currentIndex).PresetId, Nothing) = False Then
                Return False
            End If
            If IsSameVal_OpenXmlSimpleType(workDescendants(currentIndex).PresetClass, answerDescendants(currentIndex).PresetClass, Nothing) = False Then
                Return False
            End If

            ' 開始のタイミング
            If IsSameVal_OpenXmlSimpleType(workDescendants(currentIndex).NodeType, answerDescendants(currentIndex).NodeType, Nothing) = False Then
                Return False
            End If

        Next

        Return True

    End Function

End Class
