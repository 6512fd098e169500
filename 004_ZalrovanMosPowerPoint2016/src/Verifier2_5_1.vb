' Checks a worked presentation against an answer presentation. It compares the slide size type,
' then the position and size of every shape on the slide whose title matches MeanTitleText.
' VerifyInner returns False at the first difference, and IsSameTransform2D does the per-shape
' offset and extent comparison. Shapes are paired by their index in each shape tree, so both
' slides must list their shapes in the same order.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing


Public Class Verifier2_5_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Title used to find the slide in both documents; if the worked copy has no slide with this
    ''' title, verification fails.
    ''' </summary>
    Private Const MeanTitleText As String = "キャッチコピー"

    Protected Overrides Function VerifyInner() As Boolean

        Dim w_sldSz As DocumentFormat.OpenXml.Presentation.SlideSize = Me.WorkDocument.Document.PresentationPart.Presentation.SlideSize
        Dim a_sldSz As DocumentFormat.OpenXml.Presentation.SlideSize = Me.AnswerDocument.Document.PresentationPart.Presentation.SlideSize

        ' The slide size type is checked before any slide lookup, so a differing size type fails
        ' before any shape is examined.
        If Me.IsSameVal_OpenXmlSimpleType(w_sldSz.Type, a_sldSz.Type, Nothing) = False Then
            Return False
        End If

        Dim w_slide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(Verifier2_5_1.MeanTitleText)
        If w_slide Is Nothing Then
            Return False
        End If
        Dim a_slide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(Verifier2_5_1.MeanTitleText)

        ' Equal counts are needed before the loop because it indexes both trees with the same idx;
        ' an added or deleted shape fails here.
        If w_slide.ShapeTree.Count <> a_slide.ShapeTree.Count Then
            Return False
        End If

        For idx As Integer = 0 To w_slide.ShapeTree.Count - 1
            Dim w_shape As Shape = w_slide.ShapeTree(idx)
            Dim a_shape As Shape = a_slide.ShapeTree(idx)

            '' Check position
            If w_shape.ShapeProperties Is Nothing Xor
               a_shape.ShapeProperties Is Nothing Then Return False

            ' A pair where neither shape has shape properties is skipped and passes without a
            ' position check.
            If Not w_shape.ShapeProperties Is Nothing AndAlso
               Not a_shape.ShapeProperties Is Nothing Then
                Dim w_xfrm As Transform2D = w_shape.ShapeProperties.Transform2D
                Dim a_xfrm As Transform2D = a_shape.ShapeProperties.Transform2D
                If Me.IsSameTransform2D(w_xfrm, a_xfrm) = False Then
                    Return False
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Requires exact equality of offset and extents with no tolerance, so a shape moved by one
    ''' unit on either axis fails; a part missing on one side only also fails, while a part missing
    ''' on both sides passes.
    ''' </summary>
    Private Function IsSameTransform2D(workXfrm As Transform2D, answerXfrm As Transform2D) As Boolean
        '' Check position
        If workXfrm Is Nothing Xor
            answerXfrm Is Nothing Then Return False

        If workXfrm Is Nothing AndAlso answerXfrm Is Nothing Then Return True

        If workXfrm.Offset Is Nothing Xor
            answerXfrm.Offset Is Nothing Then Return False

        If Not workXfrm.Offset Is Nothing AndAlso
            Not answerXfrm.Offset Is Nothing Then
            If Not workXfrm.Offset.X = answerXfrm.Offset.X Then Return False
            If Not workXfrm.Offset.Y = answerXfrm.Offset.Y Then Return False
        End If

        If workXfrm.Extents Is Nothing Xor
            answerXfrm.Extents Is Nothing Then Return False
        If Not workXfrm.Extents Is Nothing AndAlso
            Not answerXfrm.Extents Is Nothing Then
            If Not workXfrm.Extents.Cx = answerXfrm.Extents.Cx Then Return False
            If Not workXfrm.Extents.Cy = answerXfrm.Extents.Cy Then Return False
        End If

        Return True
    End Function
End Class
