' Checks picture styling, comment display, comment presence and the company property in a
' learner's PowerPoint work file against an answer file. Verifier2_4_1 finds a slide by title and
' requires an artistic brush effect on its first picture. It then compares fill, outline, shadow,
' 3-D scene and 3-D shape through a chain of IsSame helpers that stop at the first difference. The
' other verifiers check the comment display state recorded by the office manager, the comments and
' text on a slide, and the Company extended property. Each returns False at the first failed rule.
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Office2010
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint16Manager
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.RealTestContent
Imports DrawingVals = DocumentFormat.OpenXml.Drawing
Imports PresentationVals = DocumentFormat.OpenXml.Presentation

''' <summary>
''' 図のスタイルを設定する
''' </summary>
Public Class Verifier2_4_1
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Slide title used to find the same slide in both documents.
    ''' </summary>
    Private Const MeanTitleText As String = "キャンペーン概要"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If workSlide Is Nothing Then
            Return False
        End If

        Dim answerSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' The null-conditional only guards a missing Pictures collection here; the answer side
        ' below is read without it.
        Dim workPicture = workSlide.ShapeTree.Pictures?.FirstOrDefault()

        If workPicture Is Nothing Then
            Return False
        End If

        Dim answerPicture = answerSlide.ShapeTree.Pictures.FirstOrDefault

        'ArtisticPaintBrush存在確認
        Dim blipExtensions = workPicture.BlipFill.Blip.BlipExtensionList
        ' Searches every blip extension's XML for an ArtisticPaintBrush element at any depth, so
        ' the effect can sit anywhere inside an extension.
        Dim artisticPaintBrush = blipExtensions.FirstOrDefault(Function(e) e.Source.Descendants(Of DocumentFormat.OpenXml.Office2010.Drawing.ArtisticPaintBrush)().FirstOrDefault IsNot Nothing)
        If artisticPaintBrush Is Nothing Then
            Return False
        End If

        ' Style comparison runs only after the brush effect is found, so a correct style without
        ' that effect still fails.
        If Not IsSameShapeProperties(workPicture.ShapeProperties, answerPicture.ShapeProperties) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Fill, outline and effect list may be absent on both sides, but the work picture must have a
    ''' 3-D scene and a 3-D shape element or it fails.
    ''' </summary>
    Private Function IsSameShapeProperties(workSpPr As PowerPoint2016Wrapper.Presentation.ShapeProperties, answerSpPr As PowerPoint2016Wrapper.Presentation.ShapeProperties) As Boolean
        If Not IsSameSolidFill(workSpPr.SolidFill, answerSpPr.SolidFill) Then
            Return False
        End If
        If Not IsSameOutLine(workSpPr.OutLine, answerSpPr.OutLine) Then
            Return False
        End If

        If Not IsSameEffectList(workSpPr.EffectList, answerSpPr.EffectList) Then
            Return False
        End If

        Dim work_scene3d = workSpPr.Source.Elements(Of DrawingVals.Scene3DType)().FirstOrDefault
        If work_scene3d Is Nothing Then
            Return False
        End If
        Dim answer_scene3d = answerSpPr.Source.Elements(Of DrawingVals.Scene3DType)().FirstOrDefault
        If Not IsSameScene3D(work_scene3d, answer_scene3d) Then
            Return False
        End If

        Dim work_shape3d = workSpPr.Source.Elements(Of DrawingVals.Shape3DType)().FirstOrDefault
        If work_shape3d Is Nothing Then
            Return False
        End If

        Dim answer_shape3d = answerSpPr.Source.Elements(Of DrawingVals.Shape3DType)().FirstOrDefault
        If Not IsSameShape3D(work_shape3d, answer_shape3d) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Both fills missing counts as equal. Two fills without an RGB color also count as equal,
    ''' since no other color form is compared. With RGB, the hex value and any shade must match.
    ''' </summary>
    Private Function IsSameSolidFill(workSolidFill As PowerPoint2016Wrapper.Drawing.SolidFill, answerSolidFill As PowerPoint2016Wrapper.Drawing.SolidFill) As Boolean
        If workSolidFill Is Nothing Xor answerSolidFill Is Nothing Then
            Return False
        End If

        If workSolidFill Is Nothing AndAlso answerSolidFill Is Nothing Then
            Return True
        End If

        If workSolidFill.RgbColorModelHex Is Nothing Xor answerSolidFill.RgbColorModelHex Is Nothing Then
            Return False
        End If

        If workSolidFill.RgbColorModelHex Is Nothing AndAlso answerSolidFill.RgbColorModelHex Is Nothing Then
            Return True
        End If

        If Not workSolidFill.RgbColorModelHex.Value.Equals(answerSolidFill.RgbColorModelHex.Value) Then
            Return False
        End If

        Dim work_shade = workSolidFill.RgbColorModelHex.Shade
        Dim answer_shade = answerSolidFill.RgbColorModelHex.Shade
        ' A shade present on one side only is a mismatch; shade values are compared only when both
        ' exist.
        If work_shade Is Nothing Xor answer_shade Is Nothing Then
            Return False
        End If

        If (work_shade IsNot Nothing AndAlso answer_shade IsNot Nothing) Then
            If work_shade.Value <> answer_shade.Value Then
                Return False
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Compares cap type, width, line fill and miter limit; the work outline must contain a Miter
    ''' element even when the answer's outline matches otherwise.
    ''' </summary>
    Private Function IsSameOutLine(workOutLine As PowerPoint2016Wrapper.Drawing.Outline, answerOutLine As PowerPoint2016Wrapper.Drawing.Outline) As Boolean
        If workOutLine Is Nothing Xor answerOutLine Is Nothing Then
            Return False
        End If

        If workOutLine Is Nothing AndAlso answerOutLine Is Nothing Then
            Return True
        End If

        If Not IsSameVal_OpenXmlSimpleType(workOutLine.Source.CapType, answerOutLine.Source.CapType, Nothing) Then
            Return False
        End If

        ' Width is compared with <> on the wrapper values as they stand, with no tolerance.
        If workOutLine.Width <> answerOutLine.Width Then
            Return False
        End If

        If Not IsSameSolidFill(workOutLine.SolidFill, answerOutLine.SolidFill) Then
            Return False
        End If

        Dim work_miter = workOutLine.Source.Elements(Of Miter).FirstOrDefault

        If work_miter Is Nothing Then
            Return False
        End If
        Dim answer_miter = answerOutLine.Source.Elements(Of Miter).FirstOrDefault

        If Not IsSameVal_OpenXmlSimpleType(work_miter.Limit, answer_miter.Limit, Nothing) Then
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' With no outer shadow on either side, the lists count as equal and nothing else in them is
    ''' compared.
    ''' </summary>
    Private Function IsSameEffectList(workEffectLst As PowerPoint2016Wrapper.Drawing.EffectList, answerEffectLst As PowerPoint2016Wrapper.Drawing.EffectList) As Boolean
        If workEffectLst Is Nothing Xor answerEffectLst Is Nothing Then
            Return False
        End If

        If workEffectLst Is Nothing AndAlso answerEffectLst Is Nothing Then
            Return True
        End If

        If workEffectLst.OuterShadow Is Nothing Xor answerEffectLst.OuterShadow Is Nothing Then
            Return False
        End If

        If workEffectLst.OuterShadow Is Nothing AndAlso answerEffectLst.OuterShadow Is Nothing Then
            Return True
        End If

        ' Alignment, blur, direction, distance and rotate-with-shape must each match exactly.
        If workEffectLst.OuterShadow.Alignment <> answerEffectLst.OuterShadow.Alignment Then
            Return False
        End If

        If workEffectLst.OuterShadow.BlurRadius <> answerEffectLst.OuterShadow.BlurRadius Then
            Return False
        End If

        If workEffectLst.OuterShadow.Direction <> answerEffectLst.OuterShadow.Direction Then
            Return False
        End If

        If workEffectLst.OuterShadow.Distance <> answerEffectLst.OuterShadow.Distance Then
            Return False
        End If

        If workEffectLst.OuterShadow.RotateWithShape <> answerEffectLst.OuterShadow.RotateWithShape Then
            Return False
        End If

        ' The work shadow must have an RGB color carrying an alpha; both color and alpha must
        ' equal the answer's.
        Dim work_color = workEffectLst.OuterShadow.RgbColorModelHex
        If work_color Is Nothing Then
            Return False
        End If

        Dim answer_color = answerEffectLst.OuterShadow.RgbColorModelHex
        If Not work_color.Value.Equals(answer_color.Value) Then
            Return False
        End If

        Dim work_alpha = work_color.Alpha
        If work_alpha Is Nothing Then
            Return False
        End If

        Dim answer_alpha = answer_color.Alpha
        If work_alpha.Value <> answer_alpha.Value Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Camera preset, light rig direction and rig type, and rig rotation are compared. Each is
    ''' compared only when present on both sides, and a part present on one side only fails.
    ''' </summary>
    Private Function IsSameScene3D(workScene3D As DrawingVals.Scene3DType, answerScene3D As DrawingVals.Scene3DType) As Boolean
        If workScene3D Is Nothing Xor answerScene3D Is Nothing Then
            Return False
        End If

        If workScene3D Is Nothing AndAlso answerScene3D Is Nothing Then
            Return True
        End If

        If workScene3D.Camera Is Nothing Xor answerScene3D.Camera Is Nothing Then
            Return False
        End If

        If workScene3D.Camera IsNot Nothing AndAlso answerScene3D.Camera IsNot Nothing Then
            If Not IsSameVal_OpenXmlSimpleType(workScene3D.Camera.Preset, answerScene3D.Camera.Preset, Nothing) Then
                Return False
            End If
        End If

        Dim work_lightRig = workScene3D.LightRig
        Dim answer_lightRig = answerScene3D.LightRig
        If work_lightRig Is Nothing Xor answer_lightRig Is Nothing Then
            Return False
        End If

        If work_lightRig IsNot Nothing AndAlso answer_lightRig IsNot Nothing Then
            If Not IsSameVal_OpenXmlSimpleType(work_lightRig.Direction, answer_lightRig.Direction, Nothing) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(work_lightRig.Rig, answer_lightRig.Rig, Nothing) Then
                Return False
            End If
            Dim work_rotation = work_lightRig.Rotation
            Dim answer_rotation = answer_lightRig.Rotation

            If work_rotation Is Nothing Xor answer_rotation Is Nothing Then
                Return False
            End If

            ' Latitude, longitude and revolution of the light rig rotation must all match.
            If work_rotation IsNot Nothing AndAlso answer_rotation IsNot Nothing Then
                If Not IsSameVal_OpenXmlSimpleType(work_rotation.Latitude, answer_rotation.Latitude, Nothing) Then
                    Return False
                End If
                If Not IsSameVal_OpenXmlSimpleType(work_rotation.Longitude, answer_rotation.Longitude, Nothing) Then
                    Return False
                End If
                If Not IsSameVal_OpenXmlSimpleType(work_rotation.Revolution, answer_rotation.Revolution, Nothing) Then
                    Return False
                End If
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Top bevel height and width are compared when present on both sides. The work contour color
    ''' must be an RGB value equal to the answer's.
    ''' </summary>
    Private Function IsSameShape3D(workShape3D As DrawingVals.Shape3DType, answerShape3D As DrawingVals.Shape3DType) As Boolean
        If workShape3D Is Nothing Xor answerShape3D Is Nothing Then
            Return False
        End If

        If workShape3D Is Nothing AndAlso answerShape3D Is Nothing Then
            Return True
        End If

        Dim work_bevel = workShape3D.BevelTop
        Dim answer_bevel = answerShape3D.BevelTop

        If work_bevel Is Nothing Xor answer_bevel Is Nothing Then
            Return False
        End If

        If work_bevel IsNot Nothing AndAlso answer_bevel IsNot Nothing Then
            If Not IsSameVal_OpenXmlSimpleType(work_bevel.Height, answer_bevel.Height, Nothing) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(work_bevel.Width, answer_bevel.Width, Nothing) Then
                Return False
            End If
        End If

        Dim work_rgb = workShape3D.ContourColor.RgbColorModelHex
        If work_rgb Is Nothing Then
            Return False
        End If

        Dim answer_rgb = answerShape3D.ContourColor.RgbColorModelHex

        If Not IsSameVal_OpenXmlSimpleType(work_rgb.Val, answer_rgb.Val, Nothing) Then
            Return False
        End If

        Return True
    End Function
End Class

''' <summary>
''' コメントの表示
''' </summary>
Public Class Verifier2_4_2
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Passes only when the office manager's last captured status shows comments hidden; the
    ''' documents themselves are not read.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        If WorkOfficeManager.LastStatus.DisplayComments <> Microsoft.Office.Core.MsoTriState.msoFalse Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same rule as VerifyInner, but the status is looked up in the current real test content,
    ''' keyed by this task's project row. No recorded status fails.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        Dim tc = CType(TestManager.Instance.CurrentTestContent, RealTestContent)
        Dim work_status = CType(tc.LastStatuses(TaskRow.ProjectRow), PowerPoint16Status)
        If work_status Is Nothing Then
            Return False
        End If
        If work_status.DisplayComments <> Microsoft.Office.Core.MsoTriState.msoFalse Then
            Return False
        End If
        Return True
    End Function

End Class

''' <summary>
''' コメントの追加
''' </summary>
Public Class Verifier2_4_3
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Title of the slide checked for leftover text.
    ''' </summary>
    Private Const MeanTitleText As String = "参考資料2"

    Private Const MeanShapeText As String = "キャンペーン"


    ''' <summary>
    ''' Passes when personal info is kept on save, at least one slide in the work file has a
    ''' comment, and the titled slide has no shape whose text contains MeanShapeText.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        If WorkDocument.Presentation.RemovePersonalInfoOnSave Then
            Return False
        End If

        ' Any slide counts, so the comment need not be on the titled slide.
        If WorkDocument.Slides.FirstOrDefault(Function(s) 0 < s.CommentList.Count) Is Nothing Then
            Return False
        End If

        Dim wsSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

        If wsSlide Is Nothing Then
            Return False
        End If

        ' Finding the text in any shape on the slide fails the check.
        If wsSlide.ShapeTree.FirstOrDefault(Function(s) s.Text.Contains(MeanShapeText)) IsNot Nothing Then
            Return False
        End If

        Return True

    End Function

End Class

''' <summary>
''' 発行元の設定
''' </summary>
Public Class Verifier2_4_4
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' The work file's Company property must exist and its text must equal the answer's exactly,
    ''' case included.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim work_company = WorkDocument.Document.ExtendedFilePropertiesPart.Properties.Company
        Dim answer_company = AnswerDocument.Document.ExtendedFilePropertiesPart.Properties.Company

        If work_company Is Nothing Then
            Return False
        End If

        If Not work_company.Text.Equals(answer_company.Text) Then
            Return False
        End If

        Return True
    End Function
End Class
