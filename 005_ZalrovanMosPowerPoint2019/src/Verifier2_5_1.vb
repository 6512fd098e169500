' Checks that a diagram on the titled slide of the work presentation matches the answer
' presentation shape for shape. VerifyInner finds the slide by MeanTitleText in both documents and
' requires the work slide to hold exactly one top-level group shape. It then walks the shapes
' directly under the first group of each document in parallel. Each pair goes through IsSameShape,
' which compares name, full text, position and size through IsSameTransform2D, and preset
' geometry, and the first mismatch returns False. IsSamePicture applies the same property checks
' to picture elements.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Mos2016.Core

Public Class Verifier2_5_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "キャッチコピー"

    Protected Overrides Function VerifyInner() As Boolean

        ' A work presentation with no slide carrying this title fails at once, before any shape is
        ' compared.
        Dim workFirstSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If workFirstSlide Is Nothing Then
            Return False
        End If

        Dim answerFirstSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        '図解の外枠部NGパターン
        If workFirstSlide.ShapeTree.Source.Elements(Of DocumentFormat.OpenXml.Presentation.GroupShape).Count() <> 1 Then
            Return False
        End If

        ' The count check just above passes only with a single group, so workGroupShape is that
        ' group; the answer side simply takes its first group.
        Dim workGroupShape As DocumentFormat.OpenXml.Presentation.GroupShape = workFirstSlide.ShapeTree.Source.Elements(Of DocumentFormat.OpenXml.Presentation.GroupShape).FirstOrDefault()
        Dim answerGroupShape As DocumentFormat.OpenXml.Presentation.GroupShape = answerFirstSlide.ShapeTree.Source.Elements(Of DocumentFormat.OpenXml.Presentation.GroupShape).FirstOrDefault()

        ' Elements returns only direct p:sp children, so shapes inside nested groups, pictures and
        ' connectors are neither counted nor compared.
        Dim workShapes = workGroupShape.Elements(Of DocumentFormat.OpenXml.Presentation.Shape)()
        Dim answerShapes = answerGroupShape.Elements(Of DocumentFormat.OpenXml.Presentation.Shape)()
        If workShapes.Count <> answerShapes.Count Then
            Return False
        End If
        ' Shapes are paired by their position in the XML, so two identical shapes stored in
        ' swapped order make the pair at index 0 differ and the slide fail.
        For i As Integer = 0 To workShapes.Count - 1
            Dim workShape As DocumentFormat.OpenXml.Presentation.Shape = workShapes(i)
            Dim answerShape As DocumentFormat.OpenXml.Presentation.Shape = answerShapes(i)

            If Not Me.IsSameShape(workShape, answerShape) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' The checks run from structure to detail: missing work properties fail first, then name,
    ''' text, transform and preset geometry are compared. Only the work side is null-checked before
    ''' answer members are read.
    ''' </summary>
    Private Function IsSameShape(ByVal workShape As DocumentFormat.OpenXml.Presentation.Shape, ByVal answerShape As DocumentFormat.OpenXml.Presentation.Shape) As Boolean
        If workShape.NonVisualShapeProperties Is Nothing Then
            Return False
        End If
        If workShape.NonVisualShapeProperties.NonVisualDrawingProperties Is Nothing Then
            Return False
        End If

        If Not Me.IsSameVal_OpenXmlSimpleType(workShape.NonVisualShapeProperties.NonVisualDrawingProperties.Name, answerShape.NonVisualShapeProperties.NonVisualDrawingProperties.Name, Nothing) Then
            Return False
        End If

        ' InnerText concatenates the text of every descendant text node, and String.Equals is
        ' ordinal, so any difference in case or spacing fails.
        If Not workShape.InnerText.Equals(answerShape.InnerText) Then
            Return False
        End If


        Dim workSpPr = workShape.ShapeProperties

        If workSpPr Is Nothing Then
            Return False
        End If

        Dim answerSpPr = answerShape.ShapeProperties

        Dim workXfrm = workSpPr.Transform2D
        If workXfrm Is Nothing Then
            Return False
        End If
        Dim answerXfrm = answerSpPr.Transform2D

        ' Position and size are compared exactly, so a shape moved by a single EMU fails.
        If Not Me.IsSameTransform2D(workXfrm, answerXfrm) Then
            Return False
        End If

        Dim workPrstGeom = workSpPr.Elements(Of PresetGeometry)().FirstOrDefault()
        Dim answerPrstGeom = answerSpPr.Elements(Of PresetGeometry)().FirstOrDefault()

        ' Xor fails when exactly one side uses a preset shape; when both lack one, the shape
        ' passes without any geometry comparison.
        If (workPrstGeom Is Nothing) Xor (answerPrstGeom Is Nothing) Then
            Return False
        End If

        If workPrstGeom IsNot Nothing AndAlso answerPrstGeom IsNot Nothing Then
            If Me.IsSameVal_OpenXmlSimpleType(workPrstGeom.Preset, answerPrstGeom.Preset, Nothing) = False Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Mirrors IsSameShape for picture elements, except that no text comparison is made; name,
    ''' transform and geometry are read from the same properties.
    ''' </summary>
    Private Function IsSamePicture(ByVal workPicture As DocumentFormat.OpenXml.Presentation.Picture, ByVal answerPicture As DocumentFormat.OpenXml.Presentation.Picture) As Boolean

        If workPicture.NonVisualPictureProperties Is Nothing Then
            Return False
        End If
        If workPicture.NonVisualPictureProperties.NonVisualDrawingProperties Is Nothing Then
            Return False
        End If

        If Not Me.IsSameVal_OpenXmlSimpleType(workPicture.NonVisualPictureProperties.NonVisualDrawingProperties.Name, answerPicture.NonVisualPictureProperties.NonVisualDrawingProperties.Name, Nothing) Then
            Return False
        End If

        Dim workSpPr = workPicture.ShapeProperties

        If workSpPr Is Nothing Then
            Return False
        End If

        Dim answerSpPr = answerPicture.ShapeProperties

        Dim workXfrm = workSpPr.Transform2D
        If workXfrm Is Nothing Then
            Return False
        End If
        Dim answerXfrm = answerSpPr.Transform2D

        If Not Me.IsSameTransform2D(workXfrm, answerXfrm) Then
            Return False
        End If

        Dim workPrstGeom = workSpPr.Elements(Of PresetGeometry)().FirstOrDefault()
        Dim answerPrstGeom = answerSpPr.Elements(Of PresetGeometry)().FirstOrDefault()

        If (workPrstGeom Is Nothing) Xor (answerPrstGeom Is Nothing) Then
            Return False
        End If

        If workPrstGeom IsNot Nothing AndAlso answerPrstGeom IsNot Nothing Then
            If Me.IsSameVal_OpenXmlSimpleType(workPrstGeom.Preset, answerPrstGeom.Preset, Nothing) = False Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Offset and Extents are each optional. When one is present on both sides, X and Y or Cx and
    ''' Cy must match exactly; when it is absent on both, the check passes; when it is present on
    ''' only one side, the check fails. Rotation and flip are not compared.
    ''' </summary>
    Private Function IsSameTransform2D(ByVal workXfrm As Transform2D, ByVal answerXfrm As Transform2D) As Boolean
        If (workXfrm.Offset Is Nothing) Xor (answerXfrm.Offset Is Nothing) Then
            Return False
        End If

        If workXfrm.Offset IsNot Nothing AndAlso answerXfrm.Offset IsNot Nothing Then
            If Me.IsSameVal_OpenXmlSimpleType(workXfrm.Offset.X, answerXfrm.Offset.X, Nothing) = False Then
                Return False
            End If
            If Me.IsSameVal_OpenXmlSimpleType(workXfrm.Offset.Y, answerXfrm.Offset.Y, Nothing) = False Then
                Return False
            End If
        End If

        If (workXfrm.Extents Is Nothing) Xor (answerXfrm.Extents Is Nothing) Then
            Return False
        End If

        If workXfrm.Extents IsNot Nothing AndAlso answerXfrm.Extents IsNot Nothing Then
            If Me.IsSameVal_OpenXmlSimpleType(workXfrm.Extents.Cx, answerXfrm.Extents.Cx, Nothing) = False Then
                Return False
            End If
            If Me.IsSameVal_OpenXmlSimpleType(workXfrm.Extents.Cy, answerXfrm.Extents.Cy, Nothing) = False Then
                Return False
            End If
        End If

        Return True
    End Function

End Class
