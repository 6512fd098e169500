' Checks that the 3D model on the slide titled by MeanTitleText matches the answer file.
' VerifyInner finds the first AlternateContent on the work and answer slides and compares the
' position and size of the graphic frame inside it. It then passes the serialized first child of
' that frame's GraphicData to IsSame_3DObject. That method reparses both strings with System.Xml,
' collects camera, transform, viewport, ambient-light and point-light fragments for each side, and
' compares them section by section as exact strings. The first mismatch returns False; only the
' work side is checked for a missing slide or AlternateContent.
Imports System.Xml
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Public Class Verifier4_4_5
	Inherits AbstractPresentationDocumentVerifier

	''' <summary>
	''' Both documents look up the slide by this exact title text, so a work slide whose title
	''' differs in any character is not found and the check fails.
	''' </summary>
	Private Const MeanTitleText As String = "出勤前の朝の時間を有意義に"

	''' <summary>
	''' Holds the serialized clr, intensity and pos elements of one am3d:ptLight as OuterXml
	''' strings, so that a light from each document can be paired by list position and compared one
	''' field at a time.
	''' </summary>
	Private Class Object3DPtLight
		''' <summary>
		''' テキスト
		''' </summary>
		Public ReadOnly Property Am3d_PtLightClr As String

		''' <summary>
		''' テキスト
		''' </summary>
		Public ReadOnly Property Am3d_PtLightIntensity As String


		''' <summary>
		''' テキスト
		''' </summary>
		Public ReadOnly Property Am3d_PtLightPos As String


		''' <summary>
		''' コンストラクタ
		''' </summary>
		''' <param name="am3dPtLightClr">テキスト</param>
		''' <param name="am3dPtLightIntensity">テキスト</param>
		''' <param name="am3dPtLightPos">テキスト</param>
		Public Sub New(am3dPtLightClr As String,
					 am3dPtLightIntensity As String,
					 am3dPtLightPos As String)

			' Read-only auto-properties can only be assigned here, through their underscore
			' backing fields, so each captured light stays fixed once it is built.
			_Am3d_PtLightClr = am3dPtLightClr
			_Am3d_PtLightIntensity = am3dPtLightIntensity
			_Am3d_PtLightPos = am3dPtLightPos
		End Sub

	End Class


	''' <summary>
	''' Returns False when the work slide or its first AlternateContent is missing, or when any
	''' compared value differs. The answer side is not null-checked, so the answer document must
	''' have the slide, an AlternateContent with a GraphicFrame and transform, and a GraphicData.
	''' </summary>
	Protected Overrides Function VerifyInner() As Boolean

		'該当するスライドを取得します。
		Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)

		If workSlide Is Nothing Then
			Return False
		Else
			Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

			' Only the first AlternateContent in the shape tree, in document order, is examined,
			' so if a slide holds several the model must come first in both files.
			Dim workFirstAlternateContent As AlternateContent = workSlide.ShapeTree.Source.Descendants(Of AlternateContent)().FirstOrDefault()
			If workFirstAlternateContent Is Nothing Then
				Return False
			End If
			Dim answerFirstAlternateContent As AlternateContent = answerSlide.ShapeTree.Source.Descendants(Of AlternateContent)().FirstOrDefault()

			' The chained FirstOrDefault calls expect a GraphicFrame with a p:xfrm inside the
			' AlternateContent; if either is absent the next member access raises
			' NullReferenceException instead of returning False.
			Dim workFirstTransform As Presentation.Transform = workFirstAlternateContent.Descendants(Of Presentation.GraphicFrame).FirstOrDefault().Descendants(Of Presentation.Transform).FirstOrDefault()
			Dim answerFirstTransform As Presentation.Transform = answerFirstAlternateContent.Descendants(Of Presentation.GraphicFrame).FirstOrDefault().Descendants(Of Presentation.Transform).FirstOrDefault()


			' Offset X and Y and extents Cx and Cy go one by one through the base class helper,
			' and each must pass before the model markup is examined.
			If Not IsSameVal_OpenXmlSimpleType(workFirstTransform.[Offset].X, answerFirstTransform.[Offset].X, Nothing) Then
				Return False
			End If

			If Not IsSameVal_OpenXmlSimpleType(workFirstTransform.[Offset].Y, answerFirstTransform.[Offset].Y, Nothing) Then
				Return False
			End If

			If Not IsSameVal_OpenXmlSimpleType(workFirstTransform.Extents.Cx, answerFirstTransform.Extents.Cx, Nothing) Then
				Return False
			End If

			If Not IsSameVal_OpenXmlSimpleType(workFirstTransform.Extents.Cy, answerFirstTransform.Extents.Cy, Nothing) Then
				Return False
			End If

			' The first child of GraphicData must be an OpenXmlUnknownElement, which is how the
			' Open XML SDK holds elements it has no class for; its OuterXml carries the am3d
			' markup compared below.
			Dim workGraphicData As GraphicData = workFirstAlternateContent.Descendants(Of GraphicData).FirstOrDefault()

			Dim workUnknown As OpenXmlUnknownElement = workGraphicData.FirstChild

			Dim answerGraphicData As GraphicData = answerFirstAlternateContent.Descendants(Of GraphicData).FirstOrDefault()
			Dim answerUnknown As OpenXmlUnknownElement = answerGraphicData.FirstChild

			' At this point the frame transform has already matched, so this call decides only the
			' model's own 3D settings.
			If Not (IsSame_3DObject(workUnknown.OuterXml, answerUnknown.OuterXml)) Then
				Return False
			End If

			Return True
		End If

	End Function


	''' <summary>
	''' Parses both strings into separate XmlDocuments, fills a work and an answer dictionary under
	''' the same keys, and compares selected keys with String.Equals. Whole OuterXml strings are
	''' compared, so attribute values, attribute order and child content must all match. LoadXml
	''' raises XmlException on malformed input rather than returning False.
	''' </summary>
	Private Function IsSame_3DObject(WorkUnknownOuterXml As String, AnswerUnknownOuterXml As String) As Boolean

		'WorkもののOuterXmlをXmlドキュメントに変換する
		Dim workXmlDocument As XmlDocument = New XmlDocument()
		' With no resolver, LoadXml does not fetch any external DTD or entity the string refers
		' to.
		workXmlDocument.XmlResolver = Nothing

		Dim workNamespaceManager As XmlNamespaceManager = New XmlNamespaceManager(workXmlDocument.NameTable)

		workXmlDocument.LoadXml(WorkUnknownOuterXml)

		' This prefix mapping serves only the XPath in SelectSingleNode; GetElementsByTagName
		' below matches the literal qualified name, so the parsed XML must itself use the am3d
		' prefix for any section to be found.
		workNamespaceManager.AddNamespace("am3d", "http://schemas.microsoft.com/office/drawing/2017/model3d")

		'AnswerもののOuterXmlをXmlドキュメントに変換する
		Dim answerXmlDocument As XmlDocument = New XmlDocument()
		answerXmlDocument.XmlResolver = Nothing

		Dim answerNamespaceManager As XmlNamespaceManager = New XmlNamespaceManager(answerXmlDocument.NameTable)

		answerXmlDocument.LoadXml(AnswerUnknownOuterXml)

		answerNamespaceManager.AddNamespace("am3d", "http://schemas.microsoft.com/office/drawing/2017/model3d")


		' One dictionary per side collects every compared fragment, not only camera data. The
		' camera, trans and ambientLight keys are added with Add, so a second such element in one
		' model raises ArgumentException.
		Dim workdic3dCamera As Dictionary(Of String, String) = New Dictionary(Of String, String)()
		Dim answerdic3dCamera As Dictionary(Of String, String) = New Dictionary(Of String, String)()


		' If the model has no am3d:camera, these keys are never added and the comparisons after
		' the loops raise KeyNotFoundException.
		Dim workNodeList As XmlNodeList = workXmlDocument.GetElementsByTagName("am3d:camera")

		For Each workNode As XmlNode In workNodeList

			Dim amPosNode As XmlNode = workNode.SelectSingleNode("am3d:pos", workNamespaceManager)
			Dim amUpNode As XmlNode = workNode.SelectSingleNode("am3d:up", workNamespaceManager)
			Dim amLookAtNode As XmlNode = workNode.SelectSingleNode("am3d:lookAt", workNamespaceManager)
			Dim amPerspective As XmlNode = workNode.SelectSingleNode("am3d:perspective", workNamespaceManager)

			' SelectSingleNode returns Nothing for a missing pos, up, lookAt or perspective child,
			' and reading OuterXml on it then raises NullReferenceException.
			workdic3dCamera.Add("am3dPos", amPosNode.OuterXml)
			workdic3dCamera.Add("am3dUp", amUpNode.OuterXml)
			workdic3dCamera.Add("am3dLookAt", amLookAtNode.OuterXml)
			workdic3dCamera.Add("am3dPerspective", amPerspective.OuterXml)

			' Attributes by name return Nothing when absent, so these reads require pos and lookAt
			' to carry x, y and z, up to carry dx, dy and dz, and perspective to carry fov.
			Dim workam3dPosZ As String = amPosNode.Attributes("z").Value
			Dim workam3dPosY As String = amPosNode.Attributes("y").Value
			Dim workam3dPosX As String = amPosNode.Attributes("x").Value
			Dim workam3dUpDZ As String = amUpNode.Attributes("dz").Value
			Dim workam3dUpDY As String = amUpNode.Attributes("dy").Value
			Dim workam3dUpDX As String = amUpNode.Attributes("dx").Value

			Dim workam3dLookAtZ As String = amLookAtNode.Attributes("z").Value
			Dim workam3dLookAtY As String = amLookAtNode.Attributes("y").Value
			Dim workam3dLookAtX As String = amLookAtNode.Attributes("x").Value
			Dim workam3dPerspectiveFov As String = amPerspective.Attributes("fov").Value

		Next

		Dim answerNodeList As XmlNodeList = answerXmlDocument.GetElementsByTagName("am3d:camera")

		For Each answerNode As XmlNode In answerNodeList

			Dim amPosNodeA As XmlNode = answerNode.SelectSingleNode("am3d:pos", answerNamespaceManager)
			Dim amUpNodeA As XmlNode = answerNode.SelectSingleNode("am3d:up", answerNamespaceManager)
			Dim amLookAtNodeA As XmlNode = answerNode.SelectSingleNode("am3d:lookAt", answerNamespaceManager)

			Dim amPerspectiveA As XmlNode = answerNode.SelectSingleNode("am3d:perspective", answerNamespaceManager)

			answerdic3dCamera.Add("am3dPos", amPosNodeA.OuterXml)
			answerdic3dCamera.Add("am3dUp", amUpNodeA.OuterXml)
			answerdic3dCamera.Add("am3dLookAt", amLookAtNodeA.OuterXml)
			answerdic3dCamera.Add("am3dPerspective", amPerspectiveA.OuterXml)

			Dim answerAm3dPosZ As String = amPosNodeA.Attributes("z").Value
			Dim answerAm3dPosY As String = amPosNodeA.Attributes("y").Value
			Dim answerAm3dPosX As String = amPosNodeA.Attributes("x").Value
			Dim answerAm3dUpDZ As String = amUpNodeA.Attributes("dz").Value
			Dim answerAm3dUpDY As String = amUpNodeA.Attributes("dy").Value
			Dim answerAm3dUpDX As String = amUpNodeA.Attributes("dx").Value

			Dim answerAm3dLookAtZ As String = amLookAtNodeA.Attributes("z").Value
			Dim answerAm3dLookAtY As String = amLookAtNodeA.Attributes("y").Value
			Dim answerAm3dLookAtX As String = amLookAtNodeA.Attributes("x").Value

		Next

		' Camera fragments are compared as whole strings, so for example x="0" in one file and
		' x="0.0" in the other fails even though the numbers are equal.
		If Not answerdic3dCamera("am3dPos").Equals(workdic3dCamera("am3dPos")) Then
			Return False
		End If
		If Not answerdic3dCamera("am3dUp").Equals(workdic3dCamera("am3dUp")) Then
			Return False
		End If
		If Not answerdic3dCamera("am3dLookAt").Equals(workdic3dCamera("am3dLookAt")) Then
			Return False
		End If

		If Not answerdic3dCamera("am3dPerspective").Equals(workdic3dCamera("am3dPerspective")) Then
			Return False
		End If

		' The trans section follows the camera pattern: each listed child must exist, and each key
		' may be added once per document.
		Dim workNodeTrans As XmlNodeList = workXmlDocument.GetElementsByTagName("am3d:trans")

		For Each workNodeT As XmlNode In workNodeTrans

			Dim amMeterPerModelUnitNode As XmlNode = workNodeT.SelectSingleNode("am3d:meterPerModelUnit", workNamespaceManager)
			Dim amPreTransNode As XmlNode = workNodeT.SelectSingleNode("am3d:preTrans", workNamespaceManager)
			Dim amScaleNode As XmlNode = workNodeT.SelectSingleNode("am3d:scale", workNamespaceManager)
			Dim amScaleSXNode As XmlNode = workNodeT.SelectSingleNode("am3d:scale/am3d:sx", workNamespaceManager)
			Dim amScaleSYNode As XmlNode = workNodeT.SelectSingleNode("am3d:scale/am3d:sy", workNamespaceManager)
			Dim amScaleSZNode As XmlNode = workNodeT.SelectSingleNode("am3d:scale/am3d:sz", workNamespaceManager)


			Dim amRotNode As XmlNode = workNodeT.SelectSingleNode("am3d:rot", workNamespaceManager)
			Dim amPostTransNode As XmlNode = workNodeT.SelectSingleNode("am3d:postTrans", workNamespaceManager)


			workdic3dCamera.Add("am3dMeterPerModelUnit", amMeterPerModelUnitNode.OuterXml)
			workdic3dCamera.Add("am3dPreTrans", amPreTransNode.OuterXml)
			workdic3dCamera.Add("am3dScale", amScaleNode.OuterXml)
			workdic3dCamera.Add("am3dScaleSX", amScaleSXNode.OuterXml)
			workdic3dCamera.Add("am3dScaleSY", amScaleSYNode.OuterXml)
			workdic3dCamera.Add("am3dScaleSZ", amScaleSZNode.OuterXml)
			workdic3dCamera.Add("am3dRot", amRotNode.OuterXml)
			workdic3dCamera.Add("am3dPostTrans", amPostTransNode.OuterXml)

			' These reads require d and n on meterPerModelUnit, sx, sy and sz, dx, dy and dz on
			' preTrans and postTrans, and ax on rot; a missing attribute raises before any
			' comparison.
			Dim workamMeterPerModelUnitD As String = amMeterPerModelUnitNode.Attributes("d").Value
			Dim workamMeterPerModelUnitN As String = amMeterPerModelUnitNode.Attributes("n").Value
			Dim workamPreTransDZ As String = amPreTransNode.Attributes("dz").Value
			Dim workamPreTransDY As String = amPreTransNode.Attributes("dy").Value
			Dim workamPreTransDX As String = amPreTransNode.Attributes("dx").Value

			Dim workamScaleSXD As String = amScaleSXNode.Attributes("d").Value
			Dim workamScaleSXN As String = amScaleSXNode.Attributes("n").Value
			Dim workamScaleSYD As String = amScaleSYNode.Attributes("d").Value

			Dim workamScaleSYN As String = amScaleSYNode.Attributes("n").Value
			Dim workamScaleSZD As String = amScaleSZNode.Attributes("d").Value
			Dim workamScaleSZN As String = amScaleSZNode.Attributes("n").Value

			Dim workamRotAX As String = amRotNode.Attributes("ax").Value
			Dim workamPostTransDZ As String = amPostTransNode.Attributes("dz").Value
			Dim workamPostTransDY As String = amPostTransNode.Attributes("dy").Value
			Dim workamPostTransDX As String = amPostTransNode.Attributes("dx").Value

		Next

		Dim answerNodeListT As XmlNodeList = answerXmlDocument.GetElementsByTagName("am3d:trans")

		For Each answerNodeT As XmlNode In answerNodeListT

			Dim amMeterPerModelUnitNodeA As XmlNode = answerNodeT.SelectSingleNode("am3d:meterPerModelUnit", answerNamespaceManager)
			Dim amPreTransNodeA As XmlNode = answerNodeT.SelectSingleNode("am3d:preTrans", answerNamespaceManager)
			Dim amScaleNodeA As XmlNode = answerNodeT.SelectSingleNode("am3d:scale", answerNamespaceManager)
			Dim amScaleSXNodeA As XmlNode = answerNodeT.SelectSingleNode("am3d:scale/am3d:sx", workNamespaceManager)
			Dim amScaleSYNodeA As XmlNode = answerNodeT.SelectSingleNode("am3d:scale/am3d:sy", workNamespaceManager)
			Dim amScaleSZNodeA As XmlNode = answerNodeT.SelectSingleNode("am3d:scale/am3d:sz", workNamespaceManager)
			Dim amRotNodeA As XmlNode = answerNodeT.SelectSingleNode("am3d:rot", answerNamespaceManager)
			Dim amPostTransNodeA As XmlNode = answerNodeT.SelectSingleNode("am3d:postTrans", answerNamespaceManager)


			answerdic3dCamera.Add("am3dMeterPerModelUnit", amMeterPerModelUnitNodeA.OuterXml)
			answerdic3dCamera.Add("am3dPreTrans", amPreTransNodeA.OuterXml)
			answerdic3dCamera.Add("am3dScale", amScaleNodeA.OuterXml)
			answerdic3dCamera.Add("am3dScaleSX", amScaleSXNodeA.OuterXml)
			answerdic3dCamera.Add("am3dScaleSY", amScaleSYNodeA.OuterXml)
			answerdic3dCamera.Add("am3dScaleSZ", amScaleSZNodeA.OuterXml)
			answerdic3dCamera.Add("am3dRot", amRotNodeA.OuterXml)
			answerdic3dCamera.Add("am3dPostTrans", amPostTransNodeA.OuterXml)


			Dim answeramMeterPerModelUnitD As String = amMeterPerModelUnitNodeA.Attributes("d").Value
			Dim answeramMeterPerModelUnitN As String = amMeterPerModelUnitNodeA.Attributes("n").Value

			Dim answeramPreTransDZ As String = amPreTransNodeA.Attributes("dz").Value
			Dim answeramPreTransDY As String = amPreTransNodeA.Attributes("dy").Value
			Dim answeramPreTransDX As String = amPreTransNodeA.Attributes("dx").Value

			Dim answeramScaleSXD As String = amScaleSXNodeA.Attributes("d").Value
			Dim answeramScaleSXN As String = amScaleSXNodeA.Attributes("n").Value
			Dim answeramScaleSYD As String = amScaleSYNodeA.Attributes("d").Value
			Dim answeramScaleSYN As String = amScaleSYNodeA.Attributes("n").Value
			Dim answeramScaleSZD As String = amScaleSZNodeA.Attributes("d").Value
			Dim answeramScaleSZN As String = amScaleSZNodeA.Attributes("n").Value


			Dim answeramRotAX As String = amRotNodeA.Attributes("ax").Value
			Dim answeramPostTransDZ As String = amPostTransNodeA.Attributes("dz").Value
			Dim answeramPostTransDY As String = amPostTransNodeA.Attributes("dy").Value
			Dim answeramPostTransDX As String = amPostTransNodeA.Attributes("dx").Value

		Next

		' The ScaleSX, ScaleSY and ScaleSZ entries are not compared on their own, because the
		' scale element's OuterXml already includes those children.
		If Not answerdic3dCamera("am3dMeterPerModelUnit").Equals(workdic3dCamera("am3dMeterPerModelUnit")) Then
			Return False
		End If
		If Not answerdic3dCamera("am3dPreTrans").Equals(workdic3dCamera("am3dPreTrans")) Then
			Return False
		End If
		If Not answerdic3dCamera("am3dScale").Equals(workdic3dCamera("am3dScale")) Then
			Return False
		End If

		If Not answerdic3dCamera("am3dRot").Equals(workdic3dCamera("am3dRot")) Then
			Return False
		End If

		If Not answerdic3dCamera("am3dPostTrans").Equals(workdic3dCamera("am3dPostTrans")) Then
			Return False
		End If


		' An element's OuterXml always contains its tag, so IsNullOrWhiteSpace is False for every
		' found element. The entry ends as "False" when at least one am3d:objViewport exists and
		' stays String.Empty when there is none.
		Dim workNodeviewport As XmlNodeList = workXmlDocument.GetElementsByTagName("am3d:objViewport")
		workdic3dCamera.Add("am3dObjViewport", String.Empty)
		For Each workNodeV As XmlNode In workNodeviewport
			workdic3dCamera("am3dObjViewport") = String.IsNullOrWhiteSpace(workNodeV.OuterXml).ToString()
		Next

		Dim answerNodeviewPort As XmlNodeList = answerXmlDocument.GetElementsByTagName("am3d:objViewport")
		answerdic3dCamera.Add("am3dObjViewport", String.Empty)
		For Each answerNodeV As XmlNode In answerNodeviewPort
			answerdic3dCamera("am3dObjViewport") = String.IsNullOrWhiteSpace(answerNodeV.OuterXml).ToString()

		Next

		' Only presence is compared here. For example, a work model with an objViewport against an
		' answer without one gives "False" against an empty string, and the check fails; the
		' viewport's attributes and children are never compared.
		If Not answerdic3dCamera("am3dObjViewport").Equals(workdic3dCamera("am3dObjViewport")) Then
			Return False
		End If

		' Ambient light adds clr and illuminance under their own keys, and illuminance must carry
		' d and n. With no ambientLight element, the key lookups in the comparison raise
		' KeyNotFoundException.
		Dim WorkNodeAmbient As XmlNodeList = workXmlDocument.GetElementsByTagName("am3d:ambientLight")
		For Each workNodeAmbientLight As XmlNode In WorkNodeAmbient

			Dim amAmbientLightClr As XmlNode = workNodeAmbientLight.SelectSingleNode("am3d:clr", workNamespaceManager)
			Dim amAmbientLightIlluminance As XmlNode = workNodeAmbientLight.SelectSingleNode("am3d:illuminance", workNamespaceManager)

			workdic3dCamera.Add("am3dclr", amAmbientLightClr.OuterXml)
			workdic3dCamera.Add("am3dilluminance", amAmbientLightIlluminance.OuterXml)

			Dim workamAmbientLightIlluminanceD As String = amAmbientLightIlluminance.Attributes("d").Value
			Dim workamAmbientLightIlluminanceN As String = amAmbientLightIlluminance.Attributes("n").Value

		Next
		Dim answerNodeamboentLight As XmlNodeList = answerXmlDocument.GetElementsByTagName("am3d:ambientLight")
		For Each answerNodeA As XmlNode In answerNodeamboentLight

			Dim amAmbientLightClrA As XmlNode = answerNodeA.SelectSingleNode("am3d:clr", answerNamespaceManager)
			Dim amAmbientLightIlluminanceA As XmlNode = answerNodeA.SelectSingleNode("am3d:illuminance", answerNamespaceManager)

			answerdic3dCamera.Add("am3dclr", amAmbientLightClrA.OuterXml)
			answerdic3dCamera.Add("am3dilluminance", amAmbientLightIlluminanceA.OuterXml)


			Dim answeramAmbientLightIlluminanceD As String = amAmbientLightIlluminanceA.Attributes("d").Value
			Dim answeramAmbientLightIlluminanceN As String = amAmbientLightIlluminanceA.Attributes("n").Value

		Next
		If Not answerdic3dCamera("am3dclr").Equals(workdic3dCamera("am3dclr")) Then
			Return False
		End If
		If Not answerdic3dCamera("am3dilluminance").Equals(workdic3dCamera("am3dilluminance")) Then
			Return False
		End If

		' Point lights go into lists rather than the dictionaries. Several am3d:ptLight elements
		' per model are therefore allowed and kept in document order, and having no point lights
		' on either side passes.
		Dim lstPtLigt = New List(Of Object3DPtLight)()
		Dim listPotlightA = New List(Of Object3DPtLight)()

		Dim workPointLight As XmlNodeList = workXmlDocument.GetElementsByTagName("am3d:ptLight")

		For Each workNodePtLight As XmlNode In workPointLight

			' Each light must contain clr, intensity and pos; otherwise OuterXml on the missing
			' node raises NullReferenceException.
			Dim amPtLightClr As XmlNode = workNodePtLight.SelectSingleNode("am3d:clr", workNamespaceManager)
			Dim amPtlightIntensity As XmlNode = workNodePtLight.SelectSingleNode("am3d:intensity", workNamespaceManager)
			Dim amPtLightPos As XmlNode = workNodePtLight.SelectSingleNode("am3d:pos", workNamespaceManager)

			Dim workPt As Object3DPtLight = New Object3DPtLight(amPtLightClr.OuterXml, amPtlightIntensity.OuterXml, amPtLightPos.OuterXml)

			lstPtLigt.Add(workPt)
		Next
		Dim answerNodePtLight As XmlNodeList = answerXmlDocument.GetElementsByTagName("am3d:ptLight")
		For Each answerNodePtLightA As XmlNode In answerNodePtLight
			Dim amPtLightClrA As XmlNode = answerNodePtLightA.SelectSingleNode("am3d:clr", answerNamespaceManager)
			Dim amPtlightIntensityA As XmlNode = answerNodePtLightA.SelectSingleNode("am3d:intensity", answerNamespaceManager)
			Dim amPtLightPosA As XmlNode = answerNodePtLightA.SelectSingleNode("am3d:pos", answerNamespaceManager)
			Dim answerPt As Object3DPtLight = New Object3DPtLight(amPtLightClrA.OuterXml, amPtlightIntensityA.OuterXml, amPtLightPosA.OuterXml)
			listPotlightA.Add(answerPt)
		Next

		' Lights are paired by position in document order, driven by the answer's count. Reordered
		' lights fail, and a work model with a different number of lights fails.
		If lstPtLigt.Count <> listPotlightA.Count Then
			Return False
		End If
		' At each index the fragments are compared in the order clr, intensity, pos, and the first
		' mismatch ends the check.
		For i As Integer = 0 To listPotlightA.Count - 1 Step 1
			If Not listPotlightA(i).Am3d_PtLightClr.Equals(lstPtLigt(i).Am3d_PtLightClr) Then
				Return False
			End If
			If Not listPotlightA(i).Am3d_PtLightIntensity.Equals(lstPtLigt(i).Am3d_PtLightIntensity) Then
				Return False
			End If
			If Not listPotlightA(i).Am3d_PtLightPos.Equals(lstPtLigt(i).Am3d_PtLightPos) Then
				Return False
			End If
		Next

		' Reaching here means every section matched. Only objViewport and point lights may be
		' absent from both models; the other sections are read by key and must exist.
		Return True

	End Function

End Class
