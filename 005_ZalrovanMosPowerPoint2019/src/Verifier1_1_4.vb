' Passes only when the shapes on the slide titled MeanSlideTitle sit in the same order in the work
' document as in the answer document. VerifyInner finds both slides by that title and hands them
' to IsSameShapeTreeSort. That method runs three passes over the shape tree: all shapes, then
' group shapes, then pictures. Each pass pairs the two sides by position and compares names and
' the element's index in the raw shape-tree XML. The first mismatch returns False.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Public Class Verifier1_1_4
    Inherits AbstractPresentationDocumentVerifier
    Private Const MeanSlideTitle As String = "京ことば"
    Protected Overrides Function VerifyInner() As Boolean
        ' A work document without this slide fails at once; the answer document is assumed to have
        ' it.
        Dim workSlide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If workSlide Is Nothing Then
            Return False
        End If
        Dim answerSlide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        ' The only check is shape order; text, size and formatting on the slide are not compared.
        If IsSameShapeTreeSort(workSlide, answerSlide) = False Then
            Return False
        End If

        Return True
    End Function
    '指定されたスライドの 図形 の順序が解答ファイルと同じかどうか
    Private Function IsSameShapeTreeSort(workSlide As Slide, answerSlide As Slide) As Boolean
        ' Equal counts let each loop below index both trees with the same ii without running past
        ' either side.
        If workSlide.ShapeTree.Count <> answerSlide.ShapeTree.Count Then
            Return False
        End If

        ' Shapes are paired by position. Name equality alone would pass if shapes were only
        ' renamed into place, so the raw XML index is compared as well.
        For ii = 0 To workSlide.ShapeTree.Count - 1
            Dim workShape = workSlide.ShapeTree(ii)
            Dim answerShape = answerSlide.ShapeTree(ii)
            If workShape.Name.Equals(answerShape.Name) = False Then
                Return False
            End If
            ' IndexOf counts every child element of the shape-tree XML, including non-shape
            ' children. The check therefore compares absolute position. For example, work index 3
            ' against answer index 2 fails even when the names match.
            Dim work = workSlide.ShapeTree.Source.IndexOf(workShape.Source)
            Dim answer = answerSlide.ShapeTree.Source.IndexOf(answerShape.Source)
            If work <> answer Then
                Return False
            End If
        Next

        '   P.18 Pictures 順序
        If (workSlide.ShapeTree.GroupShapes Is Nothing) <> (answerSlide.ShapeTree.GroupShapes Is Nothing) Then
            Return False
        End If

        If workSlide.ShapeTree.GroupShapes IsNot Nothing Then
            If workSlide.ShapeTree.GroupShapes.Count <> answerSlide.ShapeTree.GroupShapes.Count Then
                Return False
            End If
            For ii = 0 To workSlide.ShapeTree.GroupShapes.Count - 1
                Dim workShape = workSlide.ShapeTree.GroupShapes(ii)
                Dim answerShape = answerSlide.ShapeTree.GroupShapes(ii)
                If workShape.Name.Equals(answerShape.Name) = False Then
                    Return False
                End If
                ' Group shapes are also located in the slide's top-level shape-tree XML, so the
                ' same absolute-position rule applies.
                Dim work = workSlide.ShapeTree.Source.IndexOf(workShape.Source)
                Dim answer = answerSlide.ShapeTree.Source.IndexOf(answerShape.Source)
                If work <> answer Then
                    Return False
                End If
            Next
        End If

        ' Pictures get the same presence and count rule before the per-picture checks.
        If (workSlide.ShapeTree.Pictures Is Nothing) <> (answerSlide.ShapeTree.Pictures Is Nothing) Then
            Return False
        End If

        If workSlide.ShapeTree.Pictures IsNot Nothing Then
            If workSlide.ShapeTree.Pictures.Count <> answerSlide.ShapeTree.Pictures.Count Then
                Return False
            End If
            For ii = 0 To workSlide.ShapeTree.Pictures.Count - 1
                Dim workShape = workSlide.ShapeTree.Pictures(ii)
                Dim answerShape = answerSlide.ShapeTree.Pictures(ii)
                If workShape.Name.Equals(answerShape.Name) = False Then
                    Return False
                End If
                ' Reads the first NonVisualDrawingProperties child of the raw picture-properties
                ' element, so its Description attribute can be compared.
                Dim wId = workShape.NonVisualPictureProperties.Source.Elements(Of DocumentFormat.OpenXml.Presentation.NonVisualDrawingProperties)().FirstOrDefault()
                Dim aId = answerShape.NonVisualPictureProperties.Source.Elements(Of DocumentFormat.OpenXml.Presentation.NonVisualDrawingProperties)().FirstOrDefault()
                ' Either both pictures carry a Description or neither does. When both carry one,
                ' the text must match exactly.
                If (wId.Description Is Nothing) <> (aId.Description Is Nothing) Then
                    Return False
                End If
                If wId.Description IsNot Nothing AndAlso wId.Description.Value.Equals(aId.Description.Value) = False Then
                    Return False
                End If
                ' The same Description rule is applied again, this time through the wrapper's
                ' NonVisualDrawingProperties.
                If (workShape.NonVisualPictureProperties.NonVisualDrawingProperties.Source.Description Is Nothing) <> (answerShape.NonVisualPictureProperties.NonVisualDrawingProperties.Source.Description Is Nothing) Then
                    Return False
                End If
                ' When neither picture has a Description, control moves to the next picture before
                ' the position comparison below.
                If workShape.NonVisualPictureProperties.NonVisualDrawingProperties.Source.Description Is Nothing AndAlso _
                    answerShape.NonVisualPictureProperties.NonVisualDrawingProperties.Source.Description Is Nothing Then
                    Continue For
                End If
                If workShape.NonVisualPictureProperties.NonVisualDrawingProperties.Source.Description.Value.Equals(answerShape.NonVisualPictureProperties.NonVisualDrawingProperties.Source.Description.Value) = False Then
                    Return False
                End If
                Dim work = workSlide.ShapeTree.Source.IndexOf(workShape.Source)
                Dim answer = answerSlide.ShapeTree.Source.IndexOf(answerShape.Source)
                If work <> answer Then
                    Return False
                End If
            Next
        End If

        ' Reached only when every count, name, description and position check has matched.
        Return True
    End Function
End Class
