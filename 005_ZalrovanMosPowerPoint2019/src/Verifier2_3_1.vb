' Checks for a section zoom on the slide found by its centered title. The slide's shape tree must
' hold exactly one AlternateContent block, and that block's first Choice must require the psez
' prefix. The id of a named section is read from the presentation's first extension. The zoom
' frame is found by a name fragment, and its graphic XML is loaded into an XmlDocument, where
' every psez:sectionZmObj must carry that section id. The frame's offset must then lie strictly
' inside fixed X and Y bounds.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Linq
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports DPT=DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports P = DocumentFormat.OpenXml.Presentation
Imports System.Xml
Public Class Verifier2_3_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanCenteredTitleText = "盛り上げるのはあなた"
    Protected Overrides Function VerifyInner() As Boolean
        Dim w_targetSlide = Me.WorkDocument.Slides.GetByCenteredTitle(MeanCenteredTitleText)
        If w_targetSlide Is Nothing Then
            Return False
        End If

        Dim a_targetSlide = Me.AnswerDocument.Slides.GetByCenteredTitle(MeanCenteredTitleText)
        Dim graphicFrames = w_targetSlide.ShapeTree.Source.Descendants(Of AlternateContent)

        If (graphicFrames.Count <> 1)
            Return False
        End If

        Dim a_graphicFrames = a_targetSlide.ShapeTree.Source.Descendants(Of AlternateContent)

        ' The Requires attribute names the namespace prefix a consumer must understand to use the
        ' Choice branch; only psez is accepted.
        If Not (graphicFrames.FirstOrDefault.Elements(Of AlternateContentChoice).FirstOrDefault.Requires.Value.Equals("psez")) 
            Return False
        End If

        If (Me.WorkDocument.Presentation.ExtensionList Is Nothing)
            Return False
        End If

        Dim pptExtension = Me.WorkDocument.Presentation.ExtensionList.Elements(Of P.PresentationExtension)
        If pptExtension.Count = 0
            Return False
        End If
    
        Dim sectionExActual = pptExtension.FirstOrDefault()
        ' The first child element of the first presentation extension is searched for a section
        ' with the given name, and that section's Id becomes the value every zoom object must
        ' reference.
        Dim sectionDefaultId = sectionExActual.ChildElements(0).Elements(Of DocumentFormat.OpenXml.Office2010.PowerPoint.Section).Where(
            Function(sc) sc.Name.Value.Equals("決定イベント")
        ).FirstOrDefault().Id.Value
       
        ' The zoom frame is identified by its drawing-properties name containing a fixed text, not
        ' by its position in the block.
        Dim actualSectionZoom = graphicFrames.ElementAtOrDefault(0).Descendants(Of P.GraphicFrame).FirstOrDefault(
            Function(frame) frame.NonVisualGraphicFrameProperties.NonVisualDrawingProperties.Name.Value.Contains("セクション ズーム")
        )
        If actualSectionZoom Is Nothing
            Return False
        End If

        Dim graphicActualSectionZoom =  actualSectionZoom.Descendants(Of DocumentFormat.OpenXml.Drawing.Graphic).FirstOrDefault
        Dim xmlActualSectionZoom = new XmlDocument()
        ' Setting XmlResolver to Nothing stops LoadXml from resolving any external resources
        ' referenced in the loaded markup.
        xmlActualSectionZoom.XmlResolver = Nothing
        Dim xmlManagerActualSectionZoom = new XmlNamespaceManager(xmlActualSectionZoom.NameTable)
        xmlActualSectionZoom.LoadXml(graphicActualSectionZoom.OuterXml)
        xmlManagerActualSectionZoom.AddNamespace("psez", "http://schemas.microsoft.com/office/powerpoint/2016/sectionzoom")
        ' GetElementsByTagName matches the qualified name exactly as written, so the serialized
        ' XML must use the psez prefix.
        Dim xmlListActualSectionZoom1 = xmlActualSectionZoom.GetElementsByTagName("psez:sectionZmObj") 
        
        For Each tableNode As XmlNode in xmlListActualSectionZoom1
            ' The first attribute of each zoom object is read as the section id, so this step
            ' depends on attribute order.
            Dim  idAtt = tableNode.Attributes(0)
            If Not idAtt.Value.Equals(sectionDefaultId) Then
             Return False
            End If
        Next

        ' Both bounds are exclusive: an X of 7000000 passes, while an X of exactly 6096000 or
        ' 9144000 fails.
        If (Not ((actualSectionZoom.Transform.Offset.X.Value > 6096000) And (actualSectionZoom.Transform.Offset.X.Value < 9144000)))
            Return False
        End If

        ' Y is checked the same way: 4000000 passes, and 3429000 or 5143500 fails.
        If (Not ((actualSectionZoom.Transform.Offset.Y.Value > 3429000) And (actualSectionZoom.Transform.Offset.Y.Value < 5143500)))
            Return False
        End If

        Return True
    End Function
End Class
