' Checks the slide titled MeanSlideTitle. Its shape tree must list the same element names in the
' same order as the answer slide's tree, and the last of the work slide's direct shapes and
' pictures must be a picture.
Imports Zalrovan.Mos.Mos2016.Core
Imports DocumentFormat.OpenXml

Public Class Verifier3_1_5
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanSlideTitle As String = "渡月橋"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        If workSlide Is Nothing Then Return False

        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        If workSlide.ShapeTree.Count <> answerSlide.ShapeTree.Count Then Return False

        For idx As Integer = 0 To workSlide.ShapeTree.Count - 1
            If workSlide.ShapeTree(idx).Name <> answerSlide.ShapeTree(idx).Name Then Return False
        Next

        Dim shapeList = New List(Of OpenXmlElement)

        For Each element In workSlide.ShapeTree.Source.ChildElements
            If (TypeOf element Is Presentation.Shape OrElse TypeOf element Is Presentation.Picture) Then
                shapeList.Add(element)
            End If
        Next

        ' Later elements in the shape tree are drawn on top, so this requires a picture to be
        ' frontmost among the shapes and pictures.
        If TypeOf shapeList.Last IsNot Presentation.Picture Then Return False

        Return True

    End Function

End Class
