Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports DocumentFormat.OpenXml.Presentation
''' <summary>
''' Checks the stacking order: a later position in the shape tree is drawn in front.
''' </summary>
Public Class Verifier1_5_4
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' The slide is found by this title text, and the title shape is then matched by its inner text
    ''' being exactly equal to it.
    ''' </summary>
    Private Const MeanTitleText As String = "ペットがもたらす効果"

    ''' <summary>
    ''' The order of these texts matters: each shape must sit later in the shape tree than the one
    ''' listed after it, so the first text is drawn in front.
    ''' </summary>
    Private Shared ReadOnly TargetShapeTextList As List(Of String) = New List(Of String) _
        (New String() {"家族が増えたようだ", "生活にハリができた", "心に潤いが生まれた"}
        )
    Protected Overrides Function VerifyInner() As Boolean
        ' A work file without a slide bearing this title fails the check.
        Dim workSlideFrom = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlideFrom Is Nothing Then
            Return False
        End If
        Dim answerSlideFrom = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        '画像の方が後にあればNG

        Dim workPicFrom = workSlideFrom.ShapeTree.Source.Elements(Of DocumentFormat.OpenXml.Presentation.Picture).FirstOrDefault
        ' Only the first picture placed directly under the shape tree is compared, and a slide
        ' with no picture fails.
        If workPicFrom Is Nothing Then
            Return False
        End If

        Dim workTitleShape = workSlideFrom.ShapeTree.Source.Elements(Of DocumentFormat.OpenXml.Presentation.Shape). _
            FirstOrDefault(Function(s) s.InnerText.Equals(MeanTitleText))

        ' The title must come after the picture in the tree so that it is drawn over it.
        If workSlideFrom.ShapeTree.Source.IndexOf(workTitleShape) < workSlideFrom.ShapeTree.Source.IndexOf(workPicFrom) Then
            Return False
        End If


        Dim idxList As New List(Of Integer)

        For Each text As String In TargetShapeTextList
            ' This search uses the wrapper's Text and IndexOf rather than the raw Source elements
            ' used above, and any missing text fails at once.
            Dim workShape = workSlideFrom.ShapeTree.FirstOrDefault(Function(s) s.Text.Equals(text))
            If workShape Is Nothing Then
                Return False

            End If
            idxList.Add(workSlideFrom.ShapeTree.IndexOf(workShape))

        Next


        ' Positions must fall in list order: 7, 5, 4 passes, while 5, 7, 4 fails.
        For i As Integer = 0 To idxList.Count - 2
            If idxList(i) < idxList(i + 1) Then
                Return False
            End If
        Next
        Return True
    End Function

End Class
