' Checks that the slide titled MeanSlideTitle in the work document holds exactly one group whose
' direct shapes and pictures match those in the answer document's group. VerifyInner finds both
' slides and both groups. It then pairs child shapes by position and child pictures by position,
' passing each pair to IsSameShape or IsSamePicture. Both helpers compare the drawing name, the 2D
' transform (through IsSameTransform2D) and the preset geometry, and IsSameShape also compares the
' text. Any mismatch, or any missing work-side element, ends the check with False at once.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier3_1_4
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Title used to find the slide in both the work document and the answer document.
    ''' </summary>
    Private Const MeanSlideTitle As String = "千年の都「京都」"

    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ' A work document without a slide of this title fails at once.
        If workSlide Is Nothing Then Return False

        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)

        ' Only direct children of the shape tree are counted, so a group nested inside another
        ' group is not counted here; zero groups and two or more groups both fail.
        If workSlide.ShapeTree.Source.Elements(Of DocumentFormat.OpenXml.Presentation.GroupShape).Count <> 1 Then Return False

        Dim workGroupShape = workSlide.ShapeTree.Source.Elements(Of DocumentFormat.OpenXml.Presentation.GroupShape).FirstOrDefault()
        Dim answerGroupShape = answerSlide.ShapeTree.Source.Elements(Of DocumentFormat.OpenXml.Presentation.GroupShape).FirstOrDefault()

        ' Elements returns only the direct children of the group, so shapes inside a nested group
        ' are not compared.
        Dim workShapes = workGroupShape.Elements(Of DocumentFormat.OpenXml.Presentation.Shape)

        Dim answerShapes = answerGroupShape.Elements(Of DocumentFormat.OpenXml.Presentation.Shape)

        ' Equal counts let the loop below index both sequences with the same idx. Shapes are
        ' matched by their order in the group, not by name, so the same shapes in a different
        ' order fail the check.
        If workShapes.Count <> answerShapes.Count Then Return False

        Dim workShape As DocumentFormat.OpenXml.Presentation.Shape
        Dim answerShape As DocumentFormat.OpenXml.Presentation.Shape

        For idx As Integer = 0 To workShapes.Count - 1

            workShape = workShapes(idx)
            answerShape = answerShapes(idx)

            If Not IsSameShape(workShape, answerShape) Then Return False

        Next

        ' Pictures are counted and paired apart from shapes, so the order of a picture relative to
        ' a shape does not matter; only the order among the pictures does.
        Dim workPictures = workGroupShape.Elements(Of DocumentFormat.OpenXml.Presentation.Picture)
        Dim answerPictures = answerGroupShape.Elements(Of DocumentFormat.OpenXml.Presentation.Picture)

        If workPictures.Count <> answerPictures.Count Then Return False

        Dim workPicture As DocumentFormat.OpenXml.Presentation.Picture
        Dim answerPicture As DocumentFormat.OpenXml.Presentation.Picture

        For idx As Integer = 0 To workPictures.Count - 1
            workPicture = workPictures(idx)
            answerPicture = answerPictures(idx)
            If Not IsSamePicture(workPicture, answerPicture) Then Return False
        Next

        Return True

    End Function

    ''' <summary>
    ''' Compares one shape pair. Each work-side part is checked for absence before it is used, and a
    ''' missing part returns False rather than passing.
    ''' </summary>
    Private Function IsSameShape(workShape As DocumentFormat.OpenXml.Presentation.Shape, answerShape As DocumentFormat.OpenXml.Presentation.Shape) As Boolean

        If workShape.NonVisualShapeProperties Is Nothing Then Return False
        If workShape.NonVisualShapeProperties.NonVisualDrawingProperties Is Nothing Then Return False

        If IsSameVal_OpenXmlSimpleType(workShape.NonVisualShapeProperties.NonVisualDrawingProperties.Name,
            answerShape.NonVisualShapeProperties.NonVisualDrawingProperties.Name) = False Then Return False

        ' InnerText joins the text of all descendant elements, so a difference in any run fails
        ' the check while formatting is not compared.
        If Not workShape.InnerText.Equals(answerShape.InnerText) Then Return False

        Dim workSpPr = workShape.ShapeProperties

        If workSpPr Is Nothing Then Return False

        Dim answerSpPr = answerShape.ShapeProperties

        Dim workXfrm = workSpPr.Transform2D

        If workXfrm Is Nothing Then Return False

        Dim answerXfrm = answerSpPr.Transform2D

        If Not IsSameTransform2D(workXfrm, answerXfrm) Then Return False

        Dim workPr = workSpPr.Elements(Of PresetGeometry).FirstOrDefault()
        Dim answerPr = answerSpPr.Elements(Of PresetGeometry).FirstOrDefault()

        ' Xor is True when exactly one side has a preset geometry, for example a work shape with
        ' custom geometry against a preset answer. When both sides lack it, the pair still passes
        ' this step.
        If (workPr Is Nothing Xor answerPr Is Nothing) Then Return False

        If workPr IsNot Nothing AndAlso answerPr IsNot Nothing Then
            If IsSameVal_OpenXmlSimpleType(workPr.Preset, answerPr.Preset) = False Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Runs the same checks as IsSameShape, except for the text, on a picture's properties.
    ''' </summary>
    Private Function IsSamePicture(workPicture As DocumentFormat.OpenXml.Presentation.Picture, answerPicture As DocumentFormat.OpenXml.Presentation.Picture) As Boolean

        If workPicture.NonVisualPictureProperties Is Nothing Then Return False
        If workPicture.NonVisualPictureProperties.NonVisualDrawingProperties Is Nothing Then Return False
        If IsSameVal_OpenXmlSimpleType(workPicture.NonVisualPictureProperties.NonVisualDrawingProperties.Name,
            answerPicture.NonVisualPictureProperties.NonVisualDrawingProperties.Name) = False Then Return False

        Dim workSpPr = workPicture.ShapeProperties

        If workSpPr Is Nothing Then Return False

        Dim answerSpPr = answerPicture.ShapeProperties

        Dim workXfrm = workSpPr.Transform2D

        If workXfrm Is Nothing Then Return False

        Dim answerXfrm = answerSpPr.Transform2D

        If Not IsSameTransform2D(workXfrm, answerXfrm) Then Return False

        Dim workPr = workSpPr.Elements(Of PresetGeometry).FirstOrDefault()
        Dim answerPr = answerSpPr.Elements(Of PresetGeometry).FirstOrDefault()

        If (workPr Is Nothing Xor answerPr Is Nothing) Then Return False

        If workPr IsNot Nothing AndAlso answerPr IsNot Nothing Then
            If IsSameVal_OpenXmlSimpleType(workPr.Preset, answerPr.Preset) = False Then Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Compares offset X/Y and extents Cx/Cy of two transforms. A part absent on both sides counts
    ''' as equal, and a part present on only one side counts as different.
    ''' </summary>
    Private Function IsSameTransform2D(workXfrm As Transform2D, answerXfrm As Transform2D) As Boolean

        If (workXfrm.Offset Is Nothing Xor answerXfrm.Offset Is Nothing) Then Return False

        If workXfrm.Offset IsNot Nothing AndAlso answerXfrm.Offset IsNot Nothing Then

            If IsSameVal_OpenXmlSimpleType(workXfrm.Offset.X, answerXfrm.Offset.X) = False Then
                Return False
            End If

            If IsSameVal_OpenXmlSimpleType(workXfrm.Offset.Y, answerXfrm.Offset.Y) = False Then
                Return False
            End If

        End If

        ' Extents are checked independently of Offset, so a transform with extents but no offset
        ' still has its size compared.
        If (workXfrm.Extents Is Nothing Xor answerXfrm.Extents Is Nothing) Then Return False

        If workXfrm.Extents IsNot Nothing AndAlso answerXfrm.Extents IsNot Nothing Then

            If IsSameVal_OpenXmlSimpleType(workXfrm.Extents.Cx, answerXfrm.Extents.Cx) = False Then
                Return False
            End If

            If IsSameVal_OpenXmlSimpleType(workXfrm.Extents.Cy, answerXfrm.Extents.Cy) = False Then
                Return False
            End If

        End If

        Return True

    End Function
End Class
