' Compares the position and size of notes master placeholders in the work document against the
' answer document. VerifyInner checks the Body placeholder and VerifyInnerMistake checks the
' SlideImage placeholder. Each requires the same number of matching placeholders and then compares
' only the first one's Transform2D with IsSameTransform2D.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Imports DocumentFormat.OpenXml

Public Class Verifier2_4_2
    Inherits AbstractPresentationDocumentVerifier


    ''' <summary>
    ''' スライドを検証します。
    ''' </summary>
    ''' <returns>[True]検証結果に問題がない場合。それ以外の場合は[False]。</returns>
    Protected Overrides Function VerifyInner() As Boolean
        ' Placeholders are taken from the notes master, not from any slide.
        Dim workShapes As Collections.Generic.IEnumerable(Of Shape) = WorkDocument.NotesMaster.CommonSlideData.ShapeTree.GetByPlaceHolderType(Presentation.PlaceholderValues.Body)
        Dim answerShapes As Collections.Generic.IEnumerable(Of Shape) = AnswerDocument.NotesMaster.CommonSlideData.ShapeTree.GetByPlaceHolderType(Presentation.PlaceholderValues.Body)

        If workShapes.Count <> answerShapes.Count Then
            Return False
        End If

        Dim workTransform2D As Transform2D = workShapes.ElementAtOrDefault(0).ShapeProperties.Transform2D
        ' This early return fails a missing work transform even when the answer also lacks one, a
        ' case IsSameTransform2D alone would accept.
        If workTransform2D Is Nothing Then
            Return False
        End If

        Dim answerTransform2D As Transform2D = answerShapes.ElementAtOrDefault(0).ShapeProperties.Transform2D
        If IsSameTransform2D(workTransform2D, answerTransform2D) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' スライドを検証します。
    ''' </summary>
    ''' <returns>[True]検証結果に問題がない場合。それ以外の場合は[False]。</returns>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        ' Same steps as VerifyInner, applied to the slide image placeholder.
        Dim workShapes As Collections.Generic.IEnumerable(Of Shape) = WorkDocument.NotesMaster.CommonSlideData.ShapeTree.GetByPlaceHolderType(Presentation.PlaceholderValues.SlideImage)
        Dim answerShapes As Collections.Generic.IEnumerable(Of Shape) = AnswerDocument.NotesMaster.CommonSlideData.ShapeTree.GetByPlaceHolderType(Presentation.PlaceholderValues.SlideImage)

        If workShapes.Count <> answerShapes.Count Then
            Return False
        End If

        Dim workTransform2D As Transform2D = workShapes.ElementAtOrDefault(0).ShapeProperties.Transform2D
        If workTransform2D Is Nothing Then
            Return False
        End If

        Dim answerTransform2D As Transform2D = answerShapes.ElementAtOrDefault(0).ShapeProperties.Transform2D
        If IsSameTransform2D(workTransform2D, answerTransform2D) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Compares offset and extents for exact equality (EMU values), treating two missing transforms
    ''' as equal.
    ''' </summary>
    Private Function IsSameTransform2D(workXfrm As Transform2D, answerXfrm As Transform2D) As Boolean

        If (workXfrm Is Nothing) Xor (answerXfrm Is Nothing) Then
            Return False
        ElseIf (workXfrm Is Nothing) AndAlso (answerXfrm Is Nothing) Then
            Return True
        End If

        'Contents
        If (workXfrm.Offset Is Nothing) Xor (answerXfrm.Offset Is Nothing) Then
            Return False
        End If
        If workXfrm.Offset Is Nothing = False AndAlso answerXfrm.Offset Is Nothing = False Then
            ' Offset X 457200 against 457201 fails; no tolerance is applied.
            If workXfrm.Offset.X <> answerXfrm.Offset.X Then
                Return False
            End If
            If workXfrm.Offset.Y <> answerXfrm.Offset.Y Then
                Return False
            End If
        End If

        If (workXfrm.Extents Is Nothing) Xor (answerXfrm.Extents Is Nothing) Then
            Return False
        End If

        ' Both width Cx and height Cy must match, so a resized placeholder fails even if its
        ' position is unchanged.
        If workXfrm.Extents Is Nothing = False AndAlso answerXfrm.Extents Is Nothing = False Then
            If workXfrm.Extents.Cx <> answerXfrm.Extents.Cx Then
                Return False
            End If
            If workXfrm.Extents.Cy <> answerXfrm.Extents.Cy Then
                Return False
            End If
        End If

        Return True
    End Function

End Class
