' Compares only the last slide of each presentation. The two slides must have the same number of
' shapes and the same placeholder type at each index, so shape order matters.
Imports System.Linq
Imports Zalrovan.Mos.Mos2016.Core
Imports P = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper

''' <summary>
''' PowerPoint　セクション
''' </summary>
Public Class Verifier5_1_2
    Inherits AbstractPresentationDocumentVerifier


    Protected Overrides Function VerifyInner() As Boolean

        Dim workLastSlide = WorkDocument.Slides.LastOrDefault
        Dim answerLastSlide = AnswerDocument.Slides.LastOrDefault

        If workLastSlide.ShapeTree.Count <> answerLastSlide.ShapeTree.Count Then Return False

        For i = 0 To workLastSlide.ShapeTree.Count - 1
            ' Two shapes that both have no placeholder type count as equal here.
            If Not workLastSlide.ShapeTree.Item(i).PlaceHolderType = answerLastSlide.ShapeTree.Item(i).PlaceHolderType Then Return False
        Next

        Return True
    End Function

End Class
