Imports Zalrovan.Mos.Mos2016.Core
Imports DocumentFormat.OpenXml

''' <summary>
''' Checks the animation order on the first slide. The shapes targeted by its main sequence must
''' appear as the title, then the subtitle, then the picture, with their IDs read from the trainee's
''' own file.
''' </summary>
Public Class Verifier5_3_4
    Inherits AbstractPresentationDocumentVerifier


    '''<summary>
    '''【確認項目】［1枚目のスライド］シーケンス
    '''  □［1枚目のスライド］シーケンス順
    '''</summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' The slide with index 0 must carry timing. A slide with no animations fails here.
        Dim WorkFirstSlide = WorkDocument.Slides(0)
        'スライドのアニメーション確認'
        If WorkFirstSlide.Timing Is Nothing Then
            Return False
        End If

        ' Only the first parallel node and its sequence child are examined. The main sequence must
        ' be that first child for the two checks below to pass.
        Dim ParallelNode = WorkFirstSlide.Timing.TimeNodeList.ParallelTimeNode
        ' This holds the common node of the top-level parallel node. The main sequence is the
        ' sequence node under its child list, and both checks below read that node.
        Dim MainSequenceCommonTimeNode = ParallelNode.CommonTimeNode

        '［メインシーケンス］が最初
        Dim NextActionValue = MainSequenceCommonTimeNode.ChildTimeNodeList.SequenceTimeNode.NextAction
        ' Besides the node type, the main sequence must carry nextAc="seek". Any other value fails
        ' even when the order is right.
        If NextActionValue <> DocumentFormat.OpenXml.Presentation.NextActionValues.Seek Then
            Return False
        End If

        'メインシーケンスのCommonTimeNode'
        Dim WorkCommonTimeNode = MainSequenceCommonTimeNode.ChildTimeNodeList.SequenceTimeNode.CommonTimeNode
        ' The node type must be MainSequence. A first child of any other type, such as an
        ' interactive sequence, returns False here even when its targets are in the right order.
        If WorkCommonTimeNode.NodeType <> DocumentFormat.OpenXml.Presentation.TimeNodeValues.MainSequence Then
            Return False
        End If
        ' This is the trainee's order of first appearance, with one entry per shape. For example,
        ' effects on spids "2", "3", "2", "8" in document order give the list "2", "3", "8".
        Dim workAnimationIdList = Me.createAnimationShapeIdList(WorkCommonTimeNode)

        'クリック前へ'
        Dim answerAnimationIdList As New List(Of String)
        ' These IDs are read from the trainee's own shapes by name, so the check compares the
        ' order of the shapes rather than IDs carried over from the answer file.
        answerAnimationIdList.Add(WorkFirstSlide.ShapeTree.GetShapeByName("タイトル 1").AnimationId)
        answerAnimationIdList.Add(WorkFirstSlide.ShapeTree.GetShapeByName("サブタイトル 2").AnimationId)
        ' The picture is looked up with GetPictureByName instead of GetShapeByName. The three Add
        ' calls fix the expected order as title, subtitle, then picture.
        answerAnimationIdList.Add(WorkFirstSlide.ShapeTree.GetPictureByName("Picture 8").AnimationId)

        'アニメーション設定数が同一か？'
        If answerAnimationIdList.Count <> workAnimationIdList.Count Then
            ' An extra or missing animated shape changes the count. For example, animating a
            ' fourth shape gives 4 work IDs against 3 expected, and the check fails before any
            ' order is compared.
            Return False
        End If
        For index As Integer = 0 To answerAnimationIdList.Count - 1
            ' IDs are compared as strings, position by position. If the title is "2", the subtitle
            ' "3" and the picture "8", a work list of "3", "2", "8" fails at index 0.
            If answerAnimationIdList(index).Equals(workAnimationIdList(index)) = False Then
                Return False
            End If
        Next

        ' Reached only when the counts match and every position holds the same ID.
        Return True
    End Function

    ''' <summary>
    ''' Returns the distinct shape IDs targeted under the given main-sequence node. The answer list
    ''' built above is compared against this order.
    ''' </summary>
    Private Function createAnimationShapeIdList(
            mainSequenceCommonTimeNode As PowerPoint2016Wrapper.Presentation.CommonTimeNode) _
            As LinkedList(Of String)
        ' A LinkedList keeps insertion order. Contains scans it from the start on each call.
        Dim AnimationIdList As New LinkedList(Of String)

        ' Descendants walks in document order, so the list keeps the order in which each shape is
        ' first targeted. A shape with several effects appears only once, and targets without spid
        ' are skipped.
        For Each ShapeTarget In mainSequenceCommonTimeNode.Source.Descendants(Of DocumentFormat.OpenXml.Presentation.ShapeTarget)()

            If ShapeTarget.ShapeId Is Nothing Then
                Continue For
            End If

            If AnimationIdList.Contains(ShapeTarget.ShapeId.Value) Then
                ' 既に追加済みの場合は何もしない'
                Continue For
            End If

            ' AddLast appends at the tail, so the list order is the order in which each shape is
            ' first targeted.
            AnimationIdList.AddLast(ShapeTarget.ShapeId.Value)
        Next

        ' The caller indexes the result with (index). Because the return type is LinkedList, that
        ' indexing walks the list through LINQ ElementAt instead of a direct lookup.
        Return AnimationIdList
    End Function

End Class

''' <summary>
''' Checks the 3D model on the titled slide. The trainee's frame offset must fall inside fixed EMU
''' bounds, and its size must match the answer through the base helper. Its camera, transform,
''' viewport presence, ambient light and point lights must match the answer's XML text.
''' </summary>
Public Class Verifier5_3_5
    Inherits AbstractPresentationDocumentVerifier

    ''' <summary>
    ''' Holds the raw OuterXml of one point light's clr, intensity and pos children, so lights are
    ''' compared as text.
    ''' </summary>
    Private Class Object3DPtLight
        ''' <summary>
        ''' Each property keeps the whole serialized element, attributes included. Two lights count
        ''' as equal only when all three strings are identical.
        ''' </summary>
        Public ReadOnly Property Am3d_PtLightClr As String
        Public ReadOnly Property Am3d_PtLightIntensity As String
        Public ReadOnly Property Am3d_PtLightPos As String

        ''' <summary>
        ''' The arguments are taken in the order clr, intensity, pos. Callers must pass them in that
        ''' order, or the comparison pairs the wrong children.
        ''' </summary>
        Public Sub New(am3dPtLightClr As String,
                       am3dPtLightIntensity As String,
                       am3dPtLightPos As String)
            Me.Am3d_PtLightClr = am3dPtLightClr
            Me.Am3d_PtLightIntensity = am3dPtLightIntensity
            Me.Am3d_PtLightPos = am3dPtLightPos
        End Sub
    End Class


    ''' <summary>
    ''' The slide is located by this exact title text in both files. If the trainee's title differs,
    ''' the work lookup returns Nothing and the check fails.
    ''' </summary>
    Private Const MeanTitleText As String = "3R（スリーアール）を実践する"

    '''<summary>
    '''【確認項目】［3R（スリーアール）を実践する］スライドの3Dモデル
    '''  □「グラフィックフレーム」には、3Dモデルが変更されたテキストボックスが挿入されているか？
    '''</summary>
    Protected Overrides Function VerifyInner() As Boolean

        ' タイトル名を使用して、スライドパーツを取得'
        Dim WorkMeanSlide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If WorkMeanSlide Is Nothing Then
            Return False
        End If

        ' The answer file must contain the titled slide. No Nothing check is made here, so a
        ' missing slide shows up as a NullReferenceException on the next line.
        Dim AnswerMeanSlide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' スライドパーツ内の要素を取得'
        Dim WorkMean3DModelAlternateContentList = WorkMeanSlide.ShapeTree.Source.Descendants(Of AlternateContent).FirstOrDefault()
        ' Only the first mc:AlternateContent in each shape tree is taken, so the 3D model must be
        ' the first such block on the slide in both files.
        Dim AnswerMean3DModelAlternateContentList = AnswerMeanSlide.ShapeTree.Source.Descendants(Of AlternateContent).FirstOrDefault()


        ' バウンティングボックスを比較
        Dim WorkGraphicFrameTransform = WorkMean3DModelAlternateContentList.Descendants(Of DocumentFormat.OpenXml.Presentation.GraphicFrame).FirstOrDefault().Descendants(Of DocumentFormat.OpenXml.Presentation.Transform).FirstOrDefault()
        ' The first p:graphicFrame under that block, in document order, supplies the bounding box
        ' through its first p:xfrm.
        Dim AnswerGraphicFrameTransform = AnswerMean3DModelAlternateContentList.Descendants(Of DocumentFormat.OpenXml.Presentation.GraphicFrame).FirstOrDefault().Descendants(Of DocumentFormat.OpenXml.Presentation.Transform).FirstOrDefault()

        ' オフセット
        If (7124986 <= WorkGraphicFrameTransform.Offset.X.Value And WorkGraphicFrameTransform.Offset.X.Value <= 10292254) = False Then
            ' The X offset is checked only on the trainee's side, against the inclusive range
            ' 7124986 to 10292254 EMU. The answer's offset is not used. X = 8000000 passes, while
            ' X = 7000000 returns here.
            Return False
        End If

        If (572864 <= WorkGraphicFrameTransform.Offset.Y.Value And WorkGraphicFrameTransform.Offset.Y.Value <= 1540270) = False Then
            ' Y uses the same inclusive rule with bounds 572864 and 1540270. Y = 1000000 passes,
            ' while Y = 2000000 returns False.
            Return False
        End If

        ' 長さ
        If MyBase.IsSameVal_OpenXmlSimpleType(WorkGraphicFrameTransform.Extents.Cx, AnswerGraphicFrameTransform.Extents.Cx, 1800) = False Then
            ' Unlike the offsets, width and height are compared against the answer. The base
            ' helper is given 1800 as its third argument, where the other checks in this project
            ' pass Nothing.
            Return False
        End If

        If MyBase.IsSameVal_OpenXmlSimpleType(WorkGraphicFrameTransform.Extents.Cy, AnswerGraphicFrameTransform.Extents.Cy, 1800) = False Then
            Return False
        End If

        ' unknown要素を取得
        Dim WorkUnknown3DModel = DirectCast(WorkMean3DModelAlternateContentList.Descendants(Of DocumentFormat.OpenXml.Drawing.GraphicData).FirstOrDefault().FirstChild(), OpenXmlUnknownElement)
        ' DirectCast requires the first child of a:graphicData to be an OpenXmlUnknownElement. Any
        ' other element type throws InvalidCastException instead of returning False. Its OuterXml
        ' carries the am3d content parsed by IsSame_3DObject.
        Dim AnswerUnknown3DModel = DirectCast(AnswerMean3DModelAlternateContentList.Descendants(Of DocumentFormat.OpenXml.Drawing.GraphicData).FirstOrDefault().FirstChild(), OpenXmlUnknownElement)

        ' 文書の比較
        If IsSame_3DObject(WorkUnknown3DModel.OuterXml, AnswerUnknown3DModel.OuterXml) = False Then
            ' The two serialized model elements are re-parsed and compared section by section. Any
            ' mismatch inside that comparison returns False here.
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Compares camera, transform, viewport presence, ambient light and point lights in that order,
    ''' and returns False at the first mismatch. A missing child element throws at its OuterXml
    ''' instead of returning False.
    ''' </summary>
    Private Function IsSame_3DObject(WorkUnknownOuterXml As String, AnswerUnknownOuterXml As String) As Boolean

        'コンテンツの確認
        ' 前処理
        Dim WorkUnknownXml As New Xml.XmlDocument
        ' Each document gets its own namespace manager, built on that document's NameTable, for
        ' use with the SelectSingleNode calls below.
        Dim WorkUnknownNsManager As New Xml.XmlNamespaceManager(WorkUnknownXml.NameTable)
        WorkUnknownXml.LoadXml(WorkUnknownOuterXml)
        ' The prefix is registered after LoadXml. It only affects XPath queries run through this
        ' manager.
        WorkUnknownNsManager.AddNamespace("am3d", "http://schemas.microsoft.com/office/drawing/2017/model3d")

        Dim AnswerUnknownXml As New Xml.XmlDocument
        Dim AnswerUnknownNsManager As New Xml.XmlNamespaceManager(AnswerUnknownXml.NameTable)
        AnswerUnknownXml.LoadXml(AnswerUnknownOuterXml)
        AnswerUnknownNsManager.AddNamespace("am3d", "http://schemas.microsoft.com/office/drawing/2017/model3d")

        Dim WorkUnknowns As New Dictionary(Of String, String)
        Dim AnswerUnknowns As New Dictionary(Of String, String)

        ' カメラ
        ' 比較対象のオブジェクト取得
        Dim WorkUnknown3DModel_Camera As Xml.XmlNodeList = WorkUnknownXml.GetElementsByTagName("am3d:camera")
        ' GetElementsByTagName matches the qualified name. These lookups therefore find elements
        ' only when the XML uses the literal prefix am3d, while the XPath queries resolve am3d
        ' through the namespace manager.
        Dim AnswerUnknown3DModel_Camera As Xml.XmlNodeList = AnswerUnknownXml.GetElementsByTagName("am3d:camera")

        ' 取得対象のXmlNodeを取得
        For Each WorkUnknown3ModelCamera As Xml.XmlNode In WorkUnknown3DModel_Camera
            ' Each XPath looks only at direct children of the camera in the model3d namespace.
            ' When a child is absent it returns Nothing, and the OuterXml read below then throws.
            Dim NodePos As Xml.XmlNode = WorkUnknown3ModelCamera.SelectSingleNode("am3d:pos", WorkUnknownNsManager)
            Dim NodeUp As Xml.XmlNode = WorkUnknown3ModelCamera.SelectSingleNode("am3d:up", WorkUnknownNsManager)
            Dim NodelookAt As Xml.XmlNode = WorkUnknown3ModelCamera.SelectSingleNode("am3d:lookAt", WorkUnknownNsManager)
            Dim NodePerspective As Xml.XmlNode = WorkUnknown3ModelCamera.SelectSingleNode("am3d:perspective", WorkUnknownNsManager)

            ' Each key is added once per camera element, so one am3d:camera is expected. A second
            ' one makes Add throw on the duplicate key. With none, the dictionary lookups below
            ' throw KeyNotFoundException.
            WorkUnknowns.Add("am3dPos", NodePos.OuterXml)
            WorkUnknowns.Add("am3dUp", NodeUp.OuterXml)
            WorkUnknowns.Add("am3dLookAt", NodelookAt.OuterXml)
            WorkUnknowns.Add("am3dPerspective", NodePerspective.OuterXml)

            ' Attributes("z") is Nothing when the attribute is absent, so each .Value read here
            ' requires that attribute to exist, or a NullReferenceException is thrown.
            Dim WorkAm3d_Cam_PosZ = NodePos.Attributes("z").Value
            Dim WorkAm3d_Cam_PosY = NodePos.Attributes("y").Value
            Dim WorkAm3d_Cam_PosX = NodePos.Attributes("x").Value

            ' The up vector is read from dx, dy and dz, while pos and lookAt use x, y and z. A
            ' camera written with the other attribute names fails at these reads.
            Dim WorkAm3d_Cam_UpZ = NodeUp.Attributes("dz").Value
            Dim WorkAm3d_Cam_UpY = NodeUp.Attributes("dy").Value
            Dim WorkAm3d_Cam_UpX = NodeUp.Attributes("dx").Value

            Dim WorkAm3d_Cam_Look_AtZ = NodelookAt.Attributes("z").Value
            Dim WorkAm3d_Cam_Look_AtY = NodelookAt.Attributes("y").Value
            Dim WorkAm3d_Cam_Look_AtX = NodelookAt.Attributes("x").Value

            Dim WorkAm3d_Cam_PerspectiveFov = NodePerspective.Attributes("fov").Value

        Next

        ' The answer side repeats the same reads into its own dictionary under identical keys, so
        ' both sides follow the same one-camera rule.
        For Each AnswerUnknown3ModelCamera As Xml.XmlNode In AnswerUnknown3DModel_Camera
            Dim NodePos As Xml.XmlNode = AnswerUnknown3ModelCamera.SelectSingleNode("am3d:pos", AnswerUnknownNsManager)
            Dim NodeUp As Xml.XmlNode = AnswerUnknown3ModelCamera.SelectSingleNode("am3d:up", AnswerUnknownNsManager)
            Dim NodelookAt As Xml.XmlNode = AnswerUnknown3ModelCamera.SelectSingleNode("am3d:lookAt", AnswerUnknownNsManager)
            Dim NodePerspective As Xml.XmlNode = AnswerUnknown3ModelCamera.SelectSingleNode("am3d:perspective", AnswerUnknownNsManager)

            AnswerUnknowns.Add("am3dPos", NodePos.OuterXml)
            AnswerUnknowns.Add("am3dUp", NodeUp.OuterXml)
            AnswerUnknowns.Add("am3dLookAt", NodelookAt.OuterXml)
            AnswerUnknowns.Add("am3dPerspective", NodePerspective.OuterXml)

            Dim AnswerAm3d_Cam_PosZ = NodePos.Attributes("z").Value
            Dim AnswerAm3d_Cam_PosY = NodePos.Attributes("y").Value
            Dim AnswerAm3d_Cam_PosX = NodePos.Attributes("x").Value

            Dim AnswerAm3d_Cam_UpZ = NodeUp.Attributes("dz").Value
            Dim AnswerAm3d_Cam_UpY = NodeUp.Attributes("dy").Value
            Dim AnswerAm3d_Cam_UpX = NodeUp.Attributes("dx").Value

            Dim AnswerAm3d_Cam_Look_AtZ = NodelookAt.Attributes("z").Value
            Dim AnswerAm3d_Cam_Look_AtY = NodelookAt.Attributes("y").Value
            Dim AnswerAm3d_Cam_Look_AtX = NodelookAt.Attributes("x").Value

            Dim AnswerAm3d_Cam_PerspectiveFov = NodePerspective.Attributes("fov").Value
        Next
        ' Values are compared as whole OuterXml strings. Any difference in attribute text, order
        ' or formatting fails, and there is no numeric tolerance.
        If AnswerUnknowns("am3dPos").Equals(WorkUnknowns("am3dPos")) = False Then
            Return False
        ElseIf AnswerUnknowns("am3dUp").Equals(WorkUnknowns("am3dUp")) = False Then
            Return False
        ElseIf AnswerUnknowns("am3dLookAt").Equals(WorkUnknowns("am3dLookAt")) = False Then
            Return False
        ElseIf AnswerUnknowns("am3dPerspective").Equals(WorkUnknowns("am3dPerspective")) = False Then
            Return False
        End If

        ' ワールド座標変換値
        ' 比較対象のオブジェクト取得
        Dim WorkUnknown3DModel_Trans As Xml.XmlNodeList = WorkUnknownXml.GetElementsByTagName("am3d:trans")
        ' These lookups rely on the literal am3d prefix, just as the camera lookup does.
        Dim AnswerUnknown3DModel_Trans As Xml.XmlNodeList = AnswerUnknownXml.GetElementsByTagName("am3d:trans")
        ' 取得対象のXmlNodeを取得
        For Each WorkUnknown3ModelTrans As Xml.XmlNode In WorkUnknown3DModel_Trans
            Dim NodeMeterPerModelUnit As Xml.XmlNode = WorkUnknown3ModelTrans.SelectSingleNode("am3d:meterPerModelUnit", WorkUnknownNsManager)
            Dim NodePreTrans As Xml.XmlNode = WorkUnknown3ModelTrans.SelectSingleNode("am3d:preTrans", WorkUnknownNsManager)
            Dim NodeScale As Xml.XmlNode = WorkUnknown3ModelTrans.SelectSingleNode("am3d:scale", WorkUnknownNsManager)
            ' These paths reach the sx, sy and sz children through scale. They are Nothing
            ' whenever scale itself is absent.
            Dim NodeScaleSx As Xml.XmlNode = WorkUnknown3ModelTrans.SelectSingleNode("am3d:scale/am3d:sx", WorkUnknownNsManager)
            Dim NodeScaleSy As Xml.XmlNode = WorkUnknown3ModelTrans.SelectSingleNode("am3d:scale/am3d:sy", WorkUnknownNsManager)
            Dim NodeScaleSz As Xml.XmlNode = WorkUnknown3ModelTrans.SelectSingleNode("am3d:scale/am3d:sz", WorkUnknownNsManager)
            Dim NodeRot As Xml.XmlNode = WorkUnknown3ModelTrans.SelectSingleNode("am3d:rot", WorkUnknownNsManager)
            Dim NodePostTrans As Xml.XmlNode = WorkUnknown3ModelTrans.SelectSingleNode("am3d:postTrans", WorkUnknownNsManager)

            ' These keys differ from the camera keys, so both sections share one dictionary. A
            ' second am3d:trans throws on the first duplicate Add.
            WorkUnknowns.Add("am3dMeterPerModelUnit", NodeMeterPerModelUnit.OuterXml)
            WorkUnknowns.Add("am3dPreTrans", NodePreTrans.OuterXml)
            WorkUnknowns.Add("am3dScale", NodeScale.OuterXml)
            WorkUnknowns.Add("am3dScaleSX", NodeScaleSx.OuterXml)
            WorkUnknowns.Add("am3dScaleSY", NodeScaleSy.OuterXml)
            WorkUnknowns.Add("am3dScaleSZ", NodeScaleSz.OuterXml)
            WorkUnknowns.Add("am3dRot", NodeRot.OuterXml)
            WorkUnknowns.Add("am3dPostTrans", NodePostTrans.OuterXml)

            ' The unit ratio and each scale component must carry both n and d, and rot must carry
            ' ax. Any missing attribute throws at .Value.
            Dim WorkAm3d_Trans_MeterPerModelUnitD = NodeMeterPerModelUnit.Attributes("d").Value
            Dim WorkAm3d_Trans_MeterPerModelUnitN = NodeMeterPerModelUnit.Attributes("n").Value
            Dim WorkAm3d_Trans_preTransZ = NodePreTrans.Attributes("dz").Value
            Dim WorkAm3d_Trans_preTransy = NodePreTrans.Attributes("dy").Value
            Dim WorkAm3d_Trans_preTransx = NodePreTrans.Attributes("dx").Value
            Dim WorkAm3d_Trans_Scale_SX_D = NodeScaleSx.Attributes("d").Value
            Dim WorkAm3d_Trans_Scale_SX_N = NodeScaleSx.Attributes("n").Value
            Dim WorkAm3d_Trans_Scale_SY_D = NodeScaleSy.Attributes("d").Value
            Dim WorkAm3d_Trans_Scale_SY_N = NodeScaleSy.Attributes("n").Value
            Dim WorkAm3d_Trans_Scale_SZ_D = NodeScaleSz.Attributes("d").Value
            Dim WorkAm3d_Trans_Scale_SZ_N = NodeScaleSz.Attributes("n").Value
            Dim WorkAm3d_Trans_RotAx = NodeRot.Attributes("ax").Value
            Dim WorkAm3d_Trans_PostTransZ = NodePostTrans.Attributes("dz").Value
            Dim WorkAm3d_Trans_postTransy = NodePostTrans.Attributes("dy").Value
            Dim WorkAm3d_Trans_postTransx = NodePostTrans.Attributes("dx").Value

        Next

        ' The answer side repeats the same structure and attribute requirements as the work side.
        For Each AnswerUnknown3ModelTrans As Xml.XmlNode In AnswerUnknown3DModel_Trans
            Dim NodeMeterPerModelUnit As Xml.XmlNode = AnswerUnknown3ModelTrans.SelectSingleNode("am3d:meterPerModelUnit", AnswerUnknownNsManager)
            Dim NodePreTrans As Xml.XmlNode = AnswerUnknown3ModelTrans.SelectSingleNode("am3d:preTrans", AnswerUnknownNsManager)
            Dim NodeScale As Xml.XmlNode = AnswerUnknown3ModelTrans.SelectSingleNode("am3d:scale", AnswerUnknownNsManager)
            Dim NodeScaleSx As Xml.XmlNode = AnswerUnknown3ModelTrans.SelectSingleNode("am3d:scale/am3d:sx", WorkUnknownNsManager)
            Dim NodeScaleSy As Xml.XmlNode = AnswerUnknown3ModelTrans.SelectSingleNode("am3d:scale/am3d:sy", WorkUnknownNsManager)
            Dim NodeScaleSz As Xml.XmlNode = AnswerUnknown3ModelTrans.SelectSingleNode("am3d:scale/am3d:sz", WorkUnknownNsManager)
            Dim NodeRot As Xml.XmlNode = AnswerUnknown3ModelTrans.SelectSingleNode("am3d:rot", AnswerUnknownNsManager)
            Dim NodePostTrans As Xml.XmlNode = AnswerUnknown3ModelTrans.SelectSingleNode("am3d:postTrans", AnswerUnknownNsManager)

            AnswerUnknowns.Add("am3dMeterPerModelUnit", NodeMeterPerModelUnit.OuterXml)
            AnswerUnknowns.Add("am3dPreTrans", NodePreTrans.OuterXml)
            AnswerUnknowns.Add("am3dScale", NodeScale.OuterXml)
            AnswerUnknowns.Add("am3dScaleSX", NodeScaleSx.OuterXml)
            AnswerUnknowns.Add("am3dScaleSY", NodeScaleSy.OuterXml)
            AnswerUnknowns.Add("am3dScaleSZ", NodeScaleSz.OuterXml)
            AnswerUnknowns.Add("am3dRot", NodeRot.OuterXml)
            AnswerUnknowns.Add("am3dPostTrans", NodePostTrans.OuterXml)

            Dim AnswerAm3d_Trans_MeterPerModelUnitD = NodeMeterPerModelUnit.Attributes("d").Value
            Dim AnswerAm3d_Trans_MeterPerModelUnitN = NodeMeterPerModelUnit.Attributes("n").Value
            Dim AnswerAm3d_Trans_preTransZ = NodePreTrans.Attributes("dz").Value
            Dim AnswerAm3d_Trans_preTransy = NodePreTrans.Attributes("dy").Value
            Dim AnswerAm3d_Trans_preTransx = NodePreTrans.Attributes("dx").Value
            Dim AnswerAm3d_Trans_Scale_SX_D = NodeScaleSx.Attributes("d").Value
            Dim AnswerAm3d_Trans_Scale_SX_N = NodeScaleSx.Attributes("n").Value
            Dim AnswerAm3d_Trans_Scale_SY_D = NodeScaleSy.Attributes("d").Value
            Dim AnswerAm3d_Trans_Scale_SY_N = NodeScaleSy.Attributes("n").Value
            Dim AnswerAm3d_Trans_Scale_SZ_D = NodeScaleSz.Attributes("d").Value
            Dim AnswerAm3d_Trans_Scale_SZ_N = NodeScaleSz.Attributes("n").Value
            Dim AnswerAm3d_Trans_RotAx = NodeRot.Attributes("ax").Value
            Dim AnswerAm3d_Trans_PostTransZ = NodePostTrans.Attributes("dz").Value
            Dim AnswerAm3d_Trans_postTransy = NodePostTrans.Attributes("dy").Value
            Dim AnswerAm3d_Trans_postTransx = NodePostTrans.Attributes("dx").Value

        Next
        ' The separate sx, sy and sz entries are collected but not compared here. Comparing the
        ' whole am3d:scale text already covers them.
        If AnswerUnknowns("am3dMeterPerModelUnit").Equals(WorkUnknowns("am3dMeterPerModelUnit")) = False Then
            Return False
        ElseIf AnswerUnknowns("am3dPreTrans").Equals(WorkUnknowns("am3dPreTrans")) = False Then
            Return False
        ElseIf AnswerUnknowns("am3dScale").Equals(WorkUnknowns("am3dScale")) = False Then
            Return False
        ElseIf AnswerUnknowns("am3dRot").Equals(WorkUnknowns("am3dRot")) = False Then
            ' The first mismatching element, in the order unit, preTrans, scale, rot, postTrans,
            ' decides the result. Later elements are not looked at.
            Return False
        ElseIf AnswerUnknowns("am3dPostTrans").Equals(WorkUnknowns("am3dPostTrans")) = False Then
            Return False
        End If

        ' オブジェクトにフィットするビューポートの設定

        ' 比較対象のオブジェクト取得
        Dim WorkUnkhown3DModel_Viewport As Xml.XmlNodeList = WorkUnknownXml.GetElementsByTagName("am3d:objViewport")
        Dim AnswerUnkhown3DModel_Viewport As Xml.XmlNodeList = AnswerUnknownXml.GetElementsByTagName("am3d:objViewport")
        ' Starts empty, so a file without am3d:objViewport compares equal only to another file
        ' without one.
        WorkUnknowns.Add("am3dObjViewport", String.Empty)
        ' 取得対象のXmlNodeを取得
        For Each WorkUnkhown3DModelViewport As Xml.XmlNode In WorkUnkhown3DModel_Viewport
            ' IsNullOrWhiteSpace on an existing element's OuterXml yields "False", so this entry
            ' is "False" when at least one am3d:objViewport exists and stays empty when none does.
            ' The check compares presence only, not the element's attributes.
            WorkUnknowns("am3dObjViewport") = String.IsNullOrWhiteSpace(WorkUnkhown3DModelViewport.OuterXml).ToString
        Next
        AnswerUnknowns.Add("am3dObjViewport", String.Empty)
        ' 取得対象のXmlNodeを取得
        For Each AnswerUnknown3DModelViewport As Xml.XmlNode In AnswerUnkhown3DModel_Viewport
            AnswerUnknowns("am3dObjViewport") = String.IsNullOrWhiteSpace(AnswerUnknown3DModelViewport.OuterXml).ToString
        Next
        ' For example, when the trainee's model has am3d:objViewport its entry is "False". When
        ' the answer has none its entry stays empty, so the two differ and the method returns
        ' here.
        If AnswerUnknowns("am3dObjViewport").Equals(WorkUnknowns("am3dObjViewport")) = False Then
            Return False
        End If

        ' 環境光

        ' 比較対象のオブジェクト取得
        Dim WorkUnknown3DModel_Ambient As Xml.XmlNodeList = WorkUnknownXml.GetElementsByTagName("am3d:ambientLight")
        ' Ambient light is gathered the same way as the camera, with one element expected per
        ' file.
        Dim AnswerUnknown3DModel_Ambient As Xml.XmlNodeList = AnswerUnknownXml.GetElementsByTagName("am3d:ambientLight")

        ' 取得対象のXmlNodeを取得
        For Each WorkUnknown3ModelAmbient As Xml.XmlNode In WorkUnknown3DModel_Ambient
            Dim NodeClr As Xml.XmlNode = WorkUnknown3ModelAmbient.SelectSingleNode("am3d:clr", WorkUnknownNsManager)
            Dim NodeIlluminance As Xml.XmlNode = WorkUnknown3ModelAmbient.SelectSingleNode("am3d:illuminance", WorkUnknownNsManager)

            ' These keys are added per ambient light, so a second am3d:ambientLight throws on the
            ' duplicate key.
            WorkUnknowns.Add("am3dclr", NodeClr.OuterXml)
            WorkUnknowns.Add("am3dilluminance", NodeIlluminance.OuterXml)

            ' Illuminance must carry both d and n, or the read throws.
            Dim WorkAm3d_Ambient_IlluminanceD = NodeIlluminance.Attributes("d").Value
            Dim WorkAm3d_Ambient_IlluminanceN = NodeIlluminance.Attributes("n").Value
        Next

        For Each AnswerUnknown3ModelAmbient As Xml.XmlNode In AnswerUnknown3DModel_Ambient
            Dim NodeClr As Xml.XmlNode = AnswerUnknown3ModelAmbient.SelectSingleNode("am3d:clr", AnswerUnknownNsManager)
            Dim NodeIlluminance As Xml.XmlNode = AnswerUnknown3ModelAmbient.SelectSingleNode("am3d:illuminance", AnswerUnknownNsManager)

            AnswerUnknowns.Add("am3dclr", NodeClr.OuterXml)
            AnswerUnknowns.Add("am3dilluminance", NodeIlluminance.OuterXml)

            Dim AnswerAm3d_Ambient_IlluminanceD = NodeIlluminance.Attributes("d").Value
            Dim AnswerAm3d_Ambient_IlluminanceN = NodeIlluminance.Attributes("n").Value
        Next
        ' Both files need an am3d:ambientLight. If neither has one, the key was never added, and
        ' this lookup throws KeyNotFoundException before any comparison.
        If AnswerUnknowns("am3dclr").Equals(WorkUnknowns("am3dclr")) = False Then
            Return False
        ElseIf AnswerUnknowns("am3dilluminance").Equals(WorkUnknowns("am3dilluminance")) = False Then
            Return False
        End If

        ' 光源

        ' 比較対象のオブジェクト取得'
        Dim WorkPtLightList As New List(Of Object3DPtLight)
        Dim AnswerPtLightList As New List(Of Object3DPtLight)


        Dim WorkUnknown3DModel_Light As Xml.XmlNodeList = WorkUnknownXml.GetElementsByTagName("am3d:ptLight")
        ' Point lights, unlike the camera and ambient light, go into a list. Any number of lights
        ' is accepted, and their document order is kept.
        For Each WorkPtLightNode As Xml.XmlNode In WorkUnknown3DModel_Light

            Dim WorkPtLightClr As Xml.XmlNode = WorkPtLightNode.SelectSingleNode("am3d:clr", WorkUnknownNsManager)
            Dim WorkPtLightIntensity As Xml.XmlNode = WorkPtLightNode.SelectSingleNode("am3d:intensity", WorkUnknownNsManager)
            ' am3d:pos here is queried relative to the light node, so it returns the light's own
            ' position and never the camera's pos.
            Dim WorkPtLightPos As Xml.XmlNode = WorkPtLightNode.SelectSingleNode("am3d:pos", WorkUnknownNsManager)

            ' A point light missing clr, intensity or pos fails at OuterXml with a
            ' NullReferenceException.
            Dim WorkPtLight = New Object3DPtLight(WorkPtLightClr.OuterXml, WorkPtLightIntensity.OuterXml, WorkPtLightPos.OuterXml)

            WorkPtLightList.Add(WorkPtLight)
        Next

        Dim AnswerUnknown3DModel_Light As Xml.XmlNodeList = AnswerUnknownXml.GetElementsByTagName("am3d:ptLight")
        For Each AnswerPtLightNode As Xml.XmlNode In AnswerUnknown3DModel_Light

            Dim AnswerPtLightClr As Xml.XmlNode = AnswerPtLightNode.SelectSingleNode("am3d:clr", AnswerUnknownNsManager)
            Dim AnswerPtLightIntensity As Xml.XmlNode = AnswerPtLightNode.SelectSingleNode("am3d:intensity", AnswerUnknownNsManager)
            Dim AnswerPtLightPos As Xml.XmlNode = AnswerPtLightNode.SelectSingleNode("am3d:pos", AnswerUnknownNsManager)

            ' The answer lights follow the same rule: each needs clr, intensity and pos, or the
            ' OuterXml read throws.
            Dim AnswerPtLight = New Object3DPtLight(AnswerPtLightClr.OuterXml, AnswerPtLightIntensity.OuterXml, AnswerPtLightPos.OuterXml)

            AnswerPtLightList.Add(AnswerPtLight)

        Next

        ' Lights are paired by their position in document order, and both models must have the
        ' same number of lights.
        If AnswerPtLightList.Count <> WorkPtLightList.Count Then
            ' For example, a model with 3 lights against an answer with 2 returns False here,
            ' before any light is compared.
            Return False
        End If
        For index As Integer = 0 To AnswerPtLightList.Count - 1
            ' Within each pair, colour is checked first, then intensity, then position. The first
            ' difference returns False.
            If AnswerPtLightList(index).Am3d_PtLightClr.Equals(WorkPtLightList(index).Am3d_PtLightClr) = False Then
                Return False
            End If
            If AnswerPtLightList(index).Am3d_PtLightIntensity.Equals(WorkPtLightList(index).Am3d_PtLightIntensity) = False Then
                Return False
            End If
            If AnswerPtLightList(index).Am3d_PtLightPos.Equals(WorkPtLightList(index).Am3d_PtLightPos) = False Then
                Return False
            End If
        Next

        ' Reached only when every section matches. Every point-light pair matches too, which with
        ' zero lights on both sides holds without any comparison.
        Return True
    End Function

End Class

''' <summary>
''' Checks that the slides are in the same order as in the answer file. This check looks up no slide
''' by title or index.
''' </summary>
Public Class Verifier5_3_6
    Inherits AbstractPresentationDocumentVerifier

    '''<summary>
    '''【確認項目】［中項目3R（スリーアール）］スライド
    '''  □1枚目から3枚目に移動されているか？
    '''</summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' The slide order check is done entirely by the base class against the answer document.
        Return MyBase.IsSameSlideOrder
    End Function

End Class
