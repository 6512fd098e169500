' VerifyInner passes when slide SlidNumber has as many shapes as the same slide in the answer
' document, the presentation is not set to remove personal information on save, and no slide has
' comments. VerifyInnerMistake instead checks that the notes body placeholders on two slides carry
' text.
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core

''' <summary>
'''   1.5.6 スライド番号入りのノート ページを印刷する
''' </summary>
Public Class Verifier1_5_6
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' The slide number is kept as a string because GetBySlideNumber is called with it.
    ''' </summary>
    Private Const SlidNumber = "8"

    Private Shared ReadOnly MistakeSlideNumber As String = "2"

    Private Shared ReadOnly MistakeSlideCenteredTitle As String = "ペットと暮らす"

    Protected Overrides Function VerifyInner() As Boolean

        ' スライドの取得
        Dim workSlide = WorkDocument.Slides.GetBySlideNumber(SlidNumber)

        If workSlide Is Nothing Then
            Return False
        End If

        Dim answerSlide = AnswerDocument.Slides.GetBySlideNumber(SlidNumber)
        ' Only the number of shapes is compared, not their contents.
        If Not workSlide.ShapeTree.Count = answerSlide.ShapeTree.Count Then
            Return False
        End If

        ' The presentation-level flag that strips personal information on save must be off.
        If WorkDocument.Presentation.RemovePersonalInfoOnSave Then
            Return False
        End If

        Dim existsComment As Boolean = False
        ' The loop stops at the first slide with comments. A slide whose CommentList is Nothing
        ' counts as having none.
        For Each slide In WorkDocument.Slides
            existsComment = (slide.CommentList IsNot Nothing AndAlso slide.CommentList.Count > 0)
            If existsComment Then
                Exit For
            End If
        Next

        If existsComment Then
            Return False
        End If

        Return True

    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim titleSlide = WorkDocument.Slides.GetByCenteredTitle(MistakeSlideCenteredTitle)
        ' The mistake check fails outright if the title slide or its notes page is missing.
        If titleSlide Is Nothing OrElse titleSlide.NotesSlide Is Nothing Then
            Return False
        End If

        ' Every Body placeholder on the notes page must hold text. A notes page with no Body
        ' placeholder passes this loop.
        For Each noteShape In titleSlide.NotesSlide.ShapeTree.Where(Function(s) s.PlaceHolderType = PlaceholderValues.Body)
            If String.IsNullOrEmpty(noteShape.Text) Then
                Return False
            End If
        Next

        Dim secondSlide = WorkDocument.Slides.GetBySlideNumber(MistakeSlideNumber)
        If secondSlide.NotesSlide Is Nothing Then
            Return False
        End If
        ' The same non-empty rule is applied to the notes of slide MistakeSlideNumber.
        For Each noteShape In secondSlide.NotesSlide.ShapeTree.Where(Function(s) s.PlaceHolderType = PlaceholderValues.Body)
            If String.IsNullOrEmpty(noteShape.Text) Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
