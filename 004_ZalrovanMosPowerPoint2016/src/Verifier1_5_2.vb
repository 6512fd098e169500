' Passes when the slide titled MeanTitleText has a picture placed before its title shape in the
' slide's XML, and the three TargetShapeTextList shapes appear in reverse list order. The first
' failed check returns False.
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Extensions

''' <summary>
'''   1.5.2 重要なセクションの前に「セクション区切りスライド」を挿入する
''' </summary>
Public Class Verifier1_5_2
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Used both to find the slide and to pick out the title shape, whose full InnerText must equal
    ''' this string exactly.
    ''' </summary>
    Private Const MeanTitleText As String = "ペットがもたらす効果"

    ''' <summary>
    ''' Order matters: the shape tree must hold these from last to first, so the final entry has the
    ''' lowest index.
    ''' </summary>
    Private Shared ReadOnly TargetShapeTextList As New List(Of String) From {"家族が増えたようだ", "生活にハリができた", "心に潤いが生まれた"}

    Protected Overrides Function VerifyInner() As Boolean

        ' スライドの取得
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If workSlide Is Nothing Then
            Return False
        End If

        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        Dim workPicture = workSlide.ShapeTree.Source.Elements(Of Picture)().FirstOrDefault()

        ' Elements looks only at direct children of the shape tree, so a picture nested inside a
        ' group shape is not found.
        If workPicture Is Nothing Then
            Return False
        End If

        Dim workTextBox = workSlide.ShapeTree.Source.Elements(Of Shape)().FirstOrDefault(Function(s) s.InnerText.Equals(MeanTitleText))

        ' 仮に、「セクション区切りの画像」をスライドの先頭にして追加する場合
        If workSlide.ShapeTree.Source.IndexOf(workTextBox) < workSlide.ShapeTree.Source.IndexOf(workPicture) Then
            Return False
        End If

        Dim workShapeList = New List(Of Integer)

        ' 本来あるべきシェイプの順番の確認。
        For Each target In TargetShapeTextList
            ' Matches the whole Text exactly; if two shapes share a text, the first one is used.
            Dim targetShape = workSlide.ShapeTree.FirstOrDefault(Function(s) s.Text.Equals(target))
            If targetShape Is Nothing Then
                Return False
            End If

            workShapeList.Add(workSlide.ShapeTree.IndexOf(targetShape))
        Next

        ' Fails when a later target has a higher index. For example, indices 7,6,5 pass, while
        ' 5,6,7 fail at i = 0.
        For i = 0 To workShapeList.Count - 2
            If workShapeList(i) < workShapeList(i + 1) Then
                Return False
            End If
        Next

        Return True

    End Function

End Class
