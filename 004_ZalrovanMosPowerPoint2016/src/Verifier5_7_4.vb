' Checks the stacking order of shapes on the slide found by CreateIndex rather than by title. The
' three stars named in MeanShapeNameList must appear in the shape tree in list order. The cloud
' shape must come no earlier than the first picture, so that it is drawn above it.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier5_7_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const CreateIndex As Integer = 8
    Private Const MeanCloudShapeName As String = "思考の吹き出し: 雲形 6"
    Private Shared ReadOnly MeanShapeNameList As New List(Of String) _
        (New String() {"星: 10 pt 10", "星: 10 pt 8", "星: 10 pt 11"})

    Protected Overrides Function VerifyInner() As Boolean
        ' スライドの取得 -----------------------------------------------------'
        Dim workSlide As Slide = Me.WorkDocument.Slides.GetByCreateIndex(CreateIndex)
        If (workSlide Is Nothing) Then
            Return False
        End If
        Dim answerSlide As Slide = Me.AnswerDocument.Slides.GetByCreateIndex(CreateIndex)

        Dim prevStarNo As Presentation.Shape = workSlide.ShapeTree.GetShapeByName(MeanShapeNameList(0))
        Dim middleStarNo As Presentation.Shape = workSlide.ShapeTree.GetShapeByName(MeanShapeNameList(1))
        Dim nextStarNo As Presentation.Shape = workSlide.ShapeTree.GetShapeByName(MeanShapeNameList(2))
        ' Equal positions are accepted. Only a star that stands before its predecessor in the tree
        ' fails, checked first for the middle star and then for the last.
        If (workSlide.ShapeTree.IndexOf(middleStarNo) < workSlide.ShapeTree.IndexOf(prevStarNo)) Then
            Return False
        ElseIf (workSlide.ShapeTree.IndexOf(nextStarNo) < workSlide.ShapeTree.IndexOf(middleStarNo)) Then
            Return False
        End If

        Dim workCloudShape As Presentation.Shape = _
            workSlide.ShapeTree.GetShapeByName(MeanCloudShapeName)
        Dim workPic As Presentation.Picture = workSlide.ShapeTree.Pictures?.FirstOrDefault()
        If (workCloudShape Is Nothing OrElse workPic Is Nothing) Then
            Return False
        End If
        ' These positions come from the tree's underlying element list, which holds the picture
        ' and the cloud shape together, so their relative order can be compared directly.
        If (workSlide.ShapeTree.Source.IndexOf(workCloudShape.Source) < workSlide.ShapeTree.Source.IndexOf(workPic.Source)) Then
            Return False
        End If

        Return True
    End Function
End Class
