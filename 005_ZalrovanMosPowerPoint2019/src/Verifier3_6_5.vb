' Checks that a 3D model placed on a titled slide of the work presentation matches the one on the
' same slide of the answer presentation. VerifyInner finds the slide in both documents by the
' title constant and takes the first AlternateContent on each. It compares the graphic frame's
' offset and extents, then hands the raw XML of the graphic data's first child to IsSame_3DObject.
' That method parses both strings with System.Xml and compares camera, transform, viewport
' presence, ambient light and point lights in turn, stopping at the first mismatch.
' Object3DPtLight carries the serialized parts of one point light so the two lists of lights can
' be compared by position.
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper


Public Class Verifier3_6_5

    Inherits Zalrovan.Mos.Mos2016.Core.AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Holds the OuterXml of the clr, intensity and pos children of one am3d:ptLight element; the
    ''' strings are set once in the constructor and later compared as text, never parsed again.
    ''' </summary>
    Private Class Object3DPtLight
        Public Sub New(am3dPtLightClr As String, am3dPtLightIntensity As String, am3dPtLightPos As String)
            Me.Am3d_PtLightClr = am3dPtLightClr
            Me.Am3d_PtLightIntensity = am3dPtLightIntensity
            Me.Am3d_PtLightPos = am3dPtLightPos
        End Sub

        Public ReadOnly Property Am3d_PtLightClr As String
        Public ReadOnly Property Am3d_PtLightIntensity As String
        Public ReadOnly Property Am3d_PtLightPos As String
    End Class

    ''' <summary>
    ''' Title used to locate the slide under test in both the work and the answer documents.
    ''' </summary>
    Private Const MeanSlideTitle As String = "モニター募集"


    ''' <summary>
    ''' Returns True only when the work slide exists and its frame's position, size and 3D model XML
    ''' all equal the answer's. Each check returns False as soon as it fails, so later checks are
    ''' never reached after a mismatch.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean

        Dim workSlide As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Slide
        Dim answerSlide As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation.Slide

        ' A work presentation without a slide of this title cannot hold the model, so it fails
        ' outright.
        workSlide = Me.WorkDocument.Slides.GetBySlideTitle(MeanSlideTitle)
        If workSlide Is Nothing Then
            Return False
        End If

        ' The answer slide is found by the same title so both sides read the matching slide.
        answerSlide = Me.AnswerDocument.Slides.GetBySlideTitle(MeanSlideTitle)


        Dim workGraphicFrame As DocumentFormat.OpenXml.Presentation.GraphicFrame
        Dim answerGraphicFrame As DocumentFormat.OpenXml.Presentation.GraphicFrame
        ' FirstOrDefault takes the first AlternateContent anywhere in the shape tree, so on a
        ' slide holding several such blocks only the earliest in document order is compared.
        Dim workAlternateContent As DocumentFormat.OpenXml.AlternateContent = workSlide.ShapeTree.Source.Descendants(Of DocumentFormat.OpenXml.AlternateContent).FirstOrDefault()
        Dim answerAlternateContent As DocumentFormat.OpenXml.AlternateContent = answerSlide.ShapeTree.Source.Descendants(Of DocumentFormat.OpenXml.AlternateContent).FirstOrDefault()
        If workAlternateContent Is Nothing Then
            Return False
        End If

        ' Descendants searches in document order, so the frame taken is the first one nested
        ' inside the AlternateContent; the transform and the model data below are both read from
        ' within this block.
        workGraphicFrame = workAlternateContent.Descendants(Of DocumentFormat.OpenXml.Presentation.GraphicFrame).FirstOrDefault()
        answerGraphicFrame = answerAlternateContent.Descendants(Of DocumentFormat.OpenXml.Presentation.GraphicFrame).FirstOrDefault()

        Dim workTransform As DocumentFormat.OpenXml.Presentation.Transform
        Dim answerTransform As DocumentFormat.OpenXml.Presentation.Transform

        workTransform = workGraphicFrame.Descendants(Of DocumentFormat.OpenXml.Presentation.Transform).FirstOrDefault()
        answerTransform = answerGraphicFrame.Descendants(Of DocumentFormat.OpenXml.Presentation.Transform).FirstOrDefault()


        ' Offset and extents are the frame's position and size in EMUs; all four values must match
        ' before the model content is examined.
        If Not Me.IsSameVal_OpenXmlSimpleType(workTransform.Offset.X, answerTransform.Offset.X, Nothing) Then
            Return False
        End If
        If Not Me.IsSameVal_OpenXmlSimpleType(workTransform.Offset.Y, answerTransform.Offset.Y, Nothing) Then
            Return False
        End If
        If Not Me.IsSameVal_OpenXmlSimpleType(workTransform.Extents.Cx, answerTransform.Extents.Cx, Nothing) Then
            Return False
        End If
        If Not Me.IsSameVal_OpenXmlSimpleType(workTransform.Extents.Cy, answerTransform.Extents.Cy, Nothing) Then
            Return False
        End If

        Dim workUnknown As DocumentFormat.OpenXml.OpenXmlUnknownElement
        Dim answerUnknown As DocumentFormat.OpenXml.OpenXmlUnknownElement


        ' The graphic data's first child is taken as an unknown element and only its OuterXml is
        ' used, so the model is compared as raw XML text.
        Dim workGraphicData = workAlternateContent.Descendants(Of DocumentFormat.OpenXml.Drawing.GraphicData).FirstOrDefault()
        workUnknown = workGraphicData.FirstChild

        Dim answerGraphicData = answerAlternateContent.Descendants(Of DocumentFormat.OpenXml.Drawing.GraphicData).FirstOrDefault()
        answerUnknown = answerGraphicData.FirstChild

        If Not Me.IsSame_3DObject(workUnknown.OuterXml, answerUnknown.OuterXml) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Parses the two model XML strings into separate XmlDocuments and compares them in a fixed
    ''' order: camera, trans, objViewport presence, ambient light, then point lights. Values from
    ''' both sides go into two dictionaries under the same keys. Each comparison is an ordinal
    ''' string equality of OuterXml, so any difference in attribute values, order or formatting
    ''' counts as a mismatch. Returns False at the first difference and True only after the point
    ''' lights match.
    ''' </summary>
    Private Function IsSame_3DObject(WorkUnknownOuterXml As String, AnswerUnknownOuterXml As String) As Boolean

        Dim WorkXmlDoc As New Xml.XmlDocument()
        Dim WorkXmlNsmgr As New Xml.XmlNamespaceManager(WorkXmlDoc.NameTable)
        WorkXmlDoc.LoadXml(WorkUnknownOuterXml)
        ' The manager maps the am3d prefix to the model3d namespace URI for the XPath queries
        ' below; GetElementsByTagName instead matches the literal qualified name, so it finds
        ' elements only when the source XML also uses the am3d prefix.
        WorkXmlNsmgr.AddNamespace("am3d", "http://schemas.microsoft.com/office/drawing/2017/model3d")

        Dim AnswerXmlDoc As New Xml.XmlDocument()
        Dim AnswerXmlNsmgr As New Xml.XmlNamespaceManager(AnswerXmlDoc.NameTable)
        AnswerXmlDoc.LoadXml(AnswerUnknownOuterXml)
        AnswerXmlNsmgr.AddNamespace("am3d", "http://schemas.microsoft.com/office/drawing/2017/model3d")

        ' Both dictionaries are filled across every section with the same fixed keys, so each
        ' later comparison looks up one key on both sides; Add rejects a key that is already
        ' present.
        Dim WorkCameraCollection As New Dictionary(Of String, String)
        Dim AnswerCameraCollection As New Dictionary(Of String, String)

        Dim workAm3D_Pos_Z As String = String.Empty
        Dim workAm3D_Pos_Y As String = String.Empty
        Dim workAm3D_Pos_X As String = String.Empty
        Dim workAm3D_Up_DZ As String = String.Empty
        Dim workAm3D_Up_DY As String = String.Empty
        Dim workAm3D_Up_DX As String = String.Empty
        Dim workAm3D_LookAt_Z As String = String.Empty
        Dim workAm3D_LookAt_Y As String = String.Empty
        Dim workAm3D_LookAt_X As String = String.Empty
        Dim workAm3D_Perspective As String = String.Empty

        Dim WorkNodeList = WorkXmlDoc.GetElementsByTagName("am3d:camera")

        For Each item As Xml.XmlNode In WorkNodeList
            ' The XPath is relative to the camera node, so only its direct am3d children are
            ' picked, not the am3d:pos of a point light elsewhere in the model.
            Dim work_Pos = item.SelectSingleNode("am3d:pos", WorkXmlNsmgr)
            Dim work_Up = item.SelectSingleNode("am3d:up", WorkXmlNsmgr)
            Dim work_LookAt = item.SelectSingleNode("am3d:lookAt", WorkXmlNsmgr)
            Dim work_Perspective = item.SelectSingleNode("am3d:perspective", WorkXmlNsmgr)

            ' Dictionary.Add throws ArgumentException for a key already present, so a second
            ' camera element ends the comparison with an exception. A missing child makes
            ' SelectSingleNode return Nothing, and the OuterXml access then throws.
            WorkCameraCollection.Add("am3dPos", work_Pos.OuterXml)
            WorkCameraCollection.Add("am3dUp", work_Up.OuterXml)
            WorkCameraCollection.Add("am3dLookAt", work_LookAt.OuterXml)
            WorkCameraCollection.Add("am3dPerspective", work_Perspective.OuterXml)

            ' Attributes(name) yields Nothing for an absent attribute, so each of these reads
            ' requires that attribute to exist on the node.
            workAm3D_Pos_Z = work_Pos.Attributes("z").Value
            workAm3D_Pos_Y = work_Pos.Attributes("y").Value
            workAm3D_Pos_X = work_Pos.Attributes("x").Value
            workAm3D_Up_DZ = work_Up.Attributes("dz").Value
            workAm3D_Up_DY = work_Up.Attributes("dy").Value
            workAm3D_Up_DX = work_Up.Attributes("dx").Value
            workAm3D_LookAt_Z = work_LookAt.Attributes("z").Value
            workAm3D_LookAt_Y = work_LookAt.Attributes("y").Value
            workAm3D_LookAt_X = work_LookAt.Attributes("x").Value
            workAm3D_Perspective = work_Perspective.Attributes("fov").Value
        Next

        Dim answerAm3D_Pos_Z As String = String.Empty
        Dim answerAm3D_Pos_Y As String = String.Empty
        Dim answerAm3D_Pos_X As String = String.Empty
        Dim answerAm3D_Up_DZ As String = String.Empty
        Dim answerAm3D_Up_DY As String = String.Empty
        Dim answerAm3D_Up_DX As String = String.Empty
        Dim answerAm3D_LookAt_Z As String = String.Empty
        Dim answerAm3D_LookAt_Y As String = String.Empty
        Dim answerAm3D_LookAt_X As String = String.Empty

        ' The answer side is gathered the same way so its keys line up with the work dictionary.
        Dim AnswerNodeList = AnswerXmlDoc.GetElementsByTagName("am3d:camera")

        For Each item As Xml.XmlNode In AnswerNodeList
            Dim answer_Pos = item.SelectSingleNode("am3d:pos", AnswerXmlNsmgr)
            Dim answer_Up = item.SelectSingleNode("am3d:up", AnswerXmlNsmgr)
            Dim answer_LookAt = item.SelectSingleNode("am3d:lookAt", AnswerXmlNsmgr)
            Dim answer_Perspective = item.SelectSingleNode("am3d:perspective", AnswerXmlNsmgr)

            AnswerCameraCollection.Add("am3dPos", answer_Pos.OuterXml)
            AnswerCameraCollection.Add("am3dUp", answer_Up.OuterXml)
            AnswerCameraCollection.Add("am3dLookAt", answer_LookAt.OuterXml)
            AnswerCameraCollection.Add("am3dPerspective", answer_Perspective.OuterXml)

            answerAm3D_Pos_Z = answer_Pos.Attributes("z").Value
            answerAm3D_Pos_Y = answer_Pos.Attributes("y").Value
            answerAm3D_Pos_X = answer_Pos.Attributes("x").Value
            answerAm3D_Up_DZ = answer_Up.Attributes("dz").Value
            answerAm3D_Up_DY = answer_Up.Attributes("dy").Value
            answerAm3D_Up_DX = answer_Up.Attributes("dx").Value
            answerAm3D_LookAt_Z = answer_LookAt.Attributes("z").Value
            answerAm3D_LookAt_Y = answer_LookAt.Attributes("y").Value
            answerAm3D_LookAt_X = answer_LookAt.Attributes("x").Value
        Next

        ' Equality is ordinal over whole elements: an am3d:pos serialized with z="100" on one side
        ' and z="100.0" on the other fails even though the numbers are equal. If a document had no
        ' camera element, the key is absent and the indexer throws KeyNotFoundException.
        If Not AnswerCameraCollection("am3dPos").Equals(WorkCameraCollection("am3dPos")) Then
            Return False
        End If
        If Not AnswerCameraCollection("am3dUp").Equals(WorkCameraCollection("am3dUp")) Then
            Return False
        End If
        If Not AnswerCameraCollection("am3dLookAt").Equals(WorkCameraCollection("am3dLookAt")) Then
            Return False
        End If
        If Not AnswerCameraCollection("am3dPerspective").Equals(WorkCameraCollection("am3dPerspective")) Then
            Return False
        End If

        'am3d:trans のパラメーター
        Dim workAm3D_MeterPerModelUnit_D As String = String.Empty
        Dim workAm3D_MeterPerModelUnit_N As String = String.Empty
        Dim workAm3D_PreTrans_DZ As String = String.Empty
        Dim workAm3D_PreTrans_DY As String = String.Empty
        Dim workAm3D_PreTrans_DX As String = String.Empty
        Dim workAm3D_Scale_SX_D As String = String.Empty
        Dim workAm3D_Scale_SX_N As String = String.Empty
        Dim workAm3D_Scale_SY_D As String = String.Empty
        Dim workAm3D_Scale_SY_N As String = String.Empty
        Dim workAm3D_Scale_SZ_D As String = String.Empty
        Dim workAm3D_Scale_SZ_N As String = String.Empty
        Dim workAm3D_Rot_AX As String = String.Empty
        Dim workAm3D_PostTrans_DZ As String = String.Empty
        Dim workAm3D_PostTrans_DY As String = String.Empty
        Dim workAm3D_PostTrans_DX As String = String.Empty

        ' The trans section is read into the same dictionaries under keys distinct from the camera
        ' ones, so these Add calls never collide with camera entries.
        Dim workParameterNodeList = WorkXmlDoc.GetElementsByTagName("am3d:trans")

        For Each workParameter As Xml.XmlNode In workParameterNodeList

            Dim workTransMeterPerModelUnitNode = workParameter.SelectSingleNode("am3d:meterPerModelUnit", WorkXmlNsmgr)
            Dim workTransPreTransNode = workParameter.SelectSingleNode("am3d:preTrans", WorkXmlNsmgr)
            Dim workTransScaleNode = workParameter.SelectSingleNode("am3d:scale", WorkXmlNsmgr)
            ' These paths reach one level deeper, into the sx, sy and sz children of am3d:scale.
            Dim workTransScaleSX = workParameter.SelectSingleNode("am3d:scale/am3d:sx", WorkXmlNsmgr)
            Dim workTransScaleSY = workParameter.SelectSingleNode("am3d:scale/am3d:sy", WorkXmlNsmgr)
            Dim workTransScaleSZ = workParameter.SelectSingleNode("am3d:scale/am3d:sz", WorkXmlNsmgr)
            Dim workTransRot = workParameter.SelectSingleNode("am3d:rot", WorkXmlNsmgr)
            Dim workTransPostTransNode = workParameter.SelectSingleNode("am3d:postTrans", WorkXmlNsmgr)

            WorkCameraCollection.Add("am3dMeterPerModelUnit", workTransMeterPerModelUnitNode.OuterXml)
            WorkCameraCollection.Add("am3dPreTrans", workTransPreTransNode.OuterXml)
            WorkCameraCollection.Add("am3dScale", workTransScaleNode.OuterXml)
            WorkCameraCollection.Add("am3dScaleSX", workTransScaleSX.OuterXml)
            WorkCameraCollection.Add("am3dScaleSY", workTransScaleSY.OuterXml)
            WorkCameraCollection.Add("am3dScaleSZ", workTransScaleSZ.OuterXml)
            WorkCameraCollection.Add("am3dRot", workTransRot.OuterXml)
            WorkCameraCollection.Add("am3dPostTrans", workTransPostTransNode.OuterXml)

            workAm3D_MeterPerModelUnit_D = workTransMeterPerModelUnitNode.Attributes("d").Value
            workAm3D_MeterPerModelUnit_N = workTransMeterPerModelUnitNode.Attributes("n").Value
            workAm3D_PreTrans_DZ = workTransPreTransNode.Attributes("dz").Value
            workAm3D_PreTrans_DY = workTransPreTransNode.Attributes("dy").Value
            workAm3D_PreTrans_DX = workTransPreTransNode.Attributes("dx").Value
            workAm3D_Scale_SX_D = workTransScaleSX.Attributes("d").Value
            workAm3D_Scale_SX_N = workTransScaleSX.Attributes("n").Value
            workAm3D_Scale_SY_D = workTransScaleSY.Attributes("d").Value
            workAm3D_Scale_SY_N = workTransScaleSY.Attributes("n").Value
            workAm3D_Scale_SZ_D = workTransScaleSZ.Attributes("d").Value
            workAm3D_Scale_SZ_N = workTransScaleSZ.Attributes("n").Value
            workAm3D_Rot_AX = workTransRot.Attributes("ax").Value
            workAm3D_PostTrans_DZ = workTransPostTransNode.Attributes("dz").Value
            workAm3D_PostTrans_DY = workTransPostTransNode.Attributes("dy").Value
            workAm3D_PostTrans_DX = workTransPostTransNode.Attributes("dx").Value
        Next

        Dim answerAm3D_MeterPerModelUnit_D As String = String.Empty
        Dim answerAm3D_MeterPerModelUnit_N As String = String.Empty
        Dim answerAm3D_PreTrans_DZ As String = String.Empty
        Dim answerAm3D_PreTrans_DY As String = String.Empty
        Dim answerAm3D_PreTrans_DX As String = String.Empty
        Dim answerAm3D_Scale_SX_D As String = String.Empty
        Dim answerAm3D_Scale_SX_N As String = String.Empty
        Dim answerAm3D_Scale_SY_D As String = String.Empty
        Dim answerAm3D_Scale_SY_N As String = String.Empty
        Dim answerAm3D_Scale_SZ_D As String = String.Empty
        Dim answerAm3D_Scale_SZ_N As String = String.Empty
        Dim answerAm3D_Rot_AX As String = String.Empty
        Dim answerAm3D_PostTrans_DZ As String = String.Empty
        Dim answerAm3D_PostTrans_DY As String = String.Empty
        Dim answerAm3D_PostTrans_DX As String = String.Empty

        ' Answer trans values are collected under the same keys for the comparisons that follow.
        Dim answerParameterNodeList = AnswerXmlDoc.GetElementsByTagName("am3d:trans")
        For Each answerParameter As Xml.XmlNode In answerParameterNodeList

            Dim aswerTransMeterPerModelUnitNode = answerParameter.SelectSingleNode("am3d:meterPerModelUnit", AnswerXmlNsmgr)
            Dim answerTransPreTransNode = answerParameter.SelectSingleNode("am3d:preTrans", AnswerXmlNsmgr)
            Dim answerTransScaleNode = answerParameter.SelectSingleNode("am3d:scale", AnswerXmlNsmgr)
            Dim answerTransScaleSX = answerParameter.SelectSingleNode("am3d:scale/am3d:sx", WorkXmlNsmgr)
            Dim answerTransScaleSY = answerParameter.SelectSingleNode("am3d:scale/am3d:sy", WorkXmlNsmgr)
            Dim answerTransScaleSZ = answerParameter.SelectSingleNode("am3d:scale/am3d:sz", WorkXmlNsmgr)
            Dim answerTransRot = answerParameter.SelectSingleNode("am3d:rot", AnswerXmlNsmgr)
            Dim aswerTransPostTransNode = answerParameter.SelectSingleNode("am3d:postTrans", AnswerXmlNsmgr)

            AnswerCameraCollection.Add("am3dMeterPerModelUnit", aswerTransMeterPerModelUnitNode.OuterXml)
            AnswerCameraCollection.Add("am3dPreTrans", answerTransPreTransNode.OuterXml)
            AnswerCameraCollection.Add("am3dScale", answerTransScaleNode.OuterXml)
            AnswerCameraCollection.Add("am3dScaleSX", answerTransScaleSX.OuterXml)
            AnswerCameraCollection.Add("am3dScaleSY", answerTransScaleSY.OuterXml)
            AnswerCameraCollection.Add("am3dScaleSZ", answerTransScaleSZ.OuterXml)
            AnswerCameraCollection.Add("am3dRot", answerTransRot.OuterXml)
            AnswerCameraCollection.Add("am3dPostTrans", aswerTransPostTransNode.OuterXml)

            answerAm3D_MeterPerModelUnit_D = aswerTransMeterPerModelUnitNode.Attributes("d").Value
            answerAm3D_MeterPerModelUnit_N = aswerTransMeterPerModelUnitNode.Attributes("n").Value
            answerAm3D_PreTrans_DZ = answerTransPreTransNode.Attributes("dz").Value
            answerAm3D_PreTrans_DY = answerTransPreTransNode.Attributes("dy").Value
            answerAm3D_PreTrans_DX = answerTransPreTransNode.Attributes("dx").Value
            answerAm3D_Scale_SX_D = answerTransScaleSX.Attributes("d").Value
            answerAm3D_Scale_SX_N = answerTransScaleSX.Attributes("n").Value
            answerAm3D_Scale_SY_D = answerTransScaleSY.Attributes("d").Value
            answerAm3D_Scale_SY_N = answerTransScaleSY.Attributes("n").Value
            answerAm3D_Scale_SZ_D = answerTransScaleSZ.Attributes("d").Value
            answerAm3D_Scale_SZ_N = answerTransScaleSZ.Attributes("n").Value
            answerAm3D_Rot_AX = answerTransRot.Attributes("ax").Value
            answerAm3D_PostTrans_DZ = aswerTransPostTransNode.Attributes("dz").Value
            answerAm3D_PostTrans_DY = aswerTransPostTransNode.Attributes("dy").Value
            answerAm3D_PostTrans_DX = aswerTransPostTransNode.Attributes("dx").Value
        Next


        ' The five trans parts are compared one by one, and the first differing part ends the
        ' method.
        If Not AnswerCameraCollection("am3dMeterPerModelUnit").Equals(WorkCameraCollection("am3dMeterPerModelUnit")) Then
            Return False
        End If
        If Not AnswerCameraCollection("am3dPreTrans").Equals(WorkCameraCollection("am3dPreTrans")) Then
            Return False
        End If
        ' Keys for the sx, sy and sz nodes are stored but only am3dScale is compared; the scale
        ' element's OuterXml contains those children, so a change on any axis still shows here.
        If Not AnswerCameraCollection("am3dScale").Equals(WorkCameraCollection("am3dScale")) Then
            Return False
        End If
        If Not AnswerCameraCollection("am3dRot").Equals(WorkCameraCollection("am3dRot")) Then
            Return False
        End If
        If Not AnswerCameraCollection("am3dPostTrans").Equals(WorkCameraCollection("am3dPostTrans")) Then
            Return False
        End If


        'am3d:objViewport のパラメーター
        Dim workObjViewportNodeList = WorkXmlDoc.GetElementsByTagName("am3d:objViewport")

        ' The viewport is compared only for presence: the key starts empty and becomes "False"
        ' when any objViewport element exists, because an element's OuterXml is never empty or
        ' whitespace.
        WorkCameraCollection.Add("am3dObjViewport", String.Empty)
        For Each item As Xml.XmlNode In workObjViewportNodeList
            ' Example: the work model has an objViewport and the answer has none, so "False" is
            ' compared with an empty string and the check below fails; the viewport's content is
            ' never compared.
            WorkCameraCollection("am3dObjViewport") = String.IsNullOrWhiteSpace(item.OuterXml).ToString()
        Next

        Dim answerObjViewportNodeList = AnswerXmlDoc.GetElementsByTagName("am3d:objViewport")

        AnswerCameraCollection.Add("am3dObjViewport", String.Empty)
        For Each item As Xml.XmlNode In answerObjViewportNodeList
            AnswerCameraCollection("am3dObjViewport") = String.IsNullOrWhiteSpace(item.OuterXml).ToString()
        Next
        If Not AnswerCameraCollection("am3dObjViewport").Equals(WorkCameraCollection("am3dObjViewport")) Then
            Return False
        End If

        '環境光パラメーター

        Dim workObjambientLightNodeList = WorkXmlDoc.GetElementsByTagName("am3d:ambientLight")

        ' Ambient light is keyed as am3dclr and am3dilluminance; as with the camera, Add limits
        ' each document to one ambientLight element.
        For Each workObjambientLightParameter As Xml.XmlNode In workObjambientLightNodeList

            Dim workObjambientLightClrNode = workObjambientLightParameter.SelectSingleNode("am3d:clr", WorkXmlNsmgr)
            Dim workObjambientLightilluminanceNode = workObjambientLightParameter.SelectSingleNode("am3d:illuminance", WorkXmlNsmgr)
            WorkCameraCollection.Add("am3dclr", workObjambientLightClrNode.OuterXml)
            WorkCameraCollection.Add("am3dilluminance", workObjambientLightilluminanceNode.OuterXml)


            Dim work_ObjambientLightilluminance_d = workObjambientLightilluminanceNode.Attributes("d").Value
            Dim work_ObjambientLightilluminance_n = workObjambientLightilluminanceNode.Attributes("n").Value

        Next


        Dim answerObjambientLightNodeList = AnswerXmlDoc.GetElementsByTagName("am3d:ambientLight")

        Dim answerObjambientLightilluminance_d As String = String.Empty
        Dim answerObjambientLightilluminance_n As String = String.Empty
        For Each answerParameter As Xml.XmlNode In answerObjambientLightNodeList

            Dim answerObjambientLightClrNode = answerParameter.SelectSingleNode("am3d:clr", AnswerXmlNsmgr)
            Dim answerObjambientLightilluminanceNode = answerParameter.SelectSingleNode("am3d:illuminance", AnswerXmlNsmgr)
            AnswerCameraCollection.Add("am3dclr", answerObjambientLightClrNode.OuterXml)
            AnswerCameraCollection.Add("am3dilluminance", answerObjambientLightilluminanceNode.OuterXml)


            answerObjambientLightilluminance_d = answerObjambientLightilluminanceNode.Attributes("d").Value
            answerObjambientLightilluminance_n = answerObjambientLightilluminanceNode.Attributes("n").Value
        Next


        ' If a model has no ambientLight element, these keys are missing and the lookup throws
        ' instead of returning False.
        If Not AnswerCameraCollection("am3dclr").Equals(WorkCameraCollection("am3dclr")) Then
            Return False
        End If
        If Not AnswerCameraCollection("am3dilluminance").Equals(WorkCameraCollection("am3dilluminance")) Then
            Return False
        End If


        '点光源パラメーター
        Dim wPtLightCollection As New List(Of Object3DPtLight)
        ' Point lights go into lists rather than the dictionaries, so any number of them can be
        ' held, kept in document order.
        Dim aPtLightCollection As New List(Of Object3DPtLight)

        Dim workObjPtLightNodeList = WorkXmlDoc.GetElementsByTagName("am3d:ptLight")

        For Each workObjPtLightParameter As Xml.XmlNode In workObjPtLightNodeList
            Dim workPtLightClrNode = workObjPtLightParameter.SelectSingleNode("am3d:clr", WorkXmlNsmgr)
            Dim workPtLightIntensityNode = workObjPtLightParameter.SelectSingleNode("am3d:intensity", WorkXmlNsmgr)
            Dim workPtLightPosNode = workObjPtLightParameter.SelectSingleNode("am3d:pos", WorkXmlNsmgr)

            ' The pos stored here is the light's own child, selected relative to the ptLight node.
            wPtLightCollection.Add(New Object3DPtLight(workPtLightClrNode.OuterXml, workPtLightIntensityNode.OuterXml, workPtLightPosNode.OuterXml))

        Next

        Dim answerObjPtLightNodeList = AnswerXmlDoc.GetElementsByTagName("am3d:ptLight")

        For Each answerObjPtLightParameter As Xml.XmlNode In answerObjPtLightNodeList
            Dim answerPtLightClrNode = answerObjPtLightParameter.SelectSingleNode("am3d:clr", AnswerXmlNsmgr)
            Dim answerPtLightIntensityNode = answerObjPtLightParameter.SelectSingleNode("am3d:intensity", AnswerXmlNsmgr)
            Dim answerPtLightPosNode = answerObjPtLightParameter.SelectSingleNode("am3d:pos", AnswerXmlNsmgr)

            aPtLightCollection.Add(New Object3DPtLight(answerPtLightClrNode.OuterXml, answerPtLightIntensityNode.OuterXml, answerPtLightPosNode.OuterXml))

        Next
        ' Lights are matched pairwise by index once the counts agree, so the same lights listed in
        ' a different order fail, and two models with no point lights pass this section.
        If wPtLightCollection.Count <> aPtLightCollection.Count Then
            Return False
        End If
        '点光源の数だけ処理
        For i As Integer = 0 To aPtLightCollection.Count - 1
            ' Both lists hold the same number of lights here, so each index exists in both.
            If Not aPtLightCollection(i).Am3d_PtLightClr.Equals(wPtLightCollection(i).Am3d_PtLightClr) Then
                Return False
            End If
            If Not aPtLightCollection(i).Am3d_PtLightIntensity.Equals(wPtLightCollection(i).Am3d_PtLightIntensity) Then
                Return False
            End If
            If Not aPtLightCollection(i).Am3d_PtLightPos.Equals(wPtLightCollection(i).Am3d_PtLightPos) Then
                Return False
            End If
        Next

        ' Reached only when every section matched.
        Return True

    End Function


End Class
