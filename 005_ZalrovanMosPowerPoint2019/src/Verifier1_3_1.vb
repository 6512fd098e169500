' Grades ink strokes drawn on the titled slide. Each ink in the work slide's alternate content
' must have brush properties with the required keys and values. All stroke transforms are merged
' into one bounding box. Each edge of that box must then fall within a fixed range of slide
' coordinates.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml

Public Class Verifier1_3_1
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "上高地のおもな歴史（明治・大正）"

    Protected Overrides Function VerifyInner() As Boolean

        ' The minimums start far above any accepted edge and the maximums start at 0, so the first
        ' ink replaces all four. With no inks, minX stays 9999999999 and the range check below
        ' fails.
        Dim minX As Long = 9999999999
        Dim minY As Long = 9999999999
        Dim maxX As Long = 0
        Dim maxY As Long = 0

        Dim workSlide As Slide = WorkDocument.Slides.GetBySlideTitle(MeanTitleText)
        If workSlide Is Nothing Then Return False
        Dim answerSlide As Slide = AnswerDocument.Slides.GetBySlideTitle(MeanTitleText)

        ' The work slide must have exactly as many shapes as the answer slide, which also rejects
        ' extra or missing ink objects.
        If Not workSlide.ShapeTree.Count = answerSlide.ShapeTree.Count Then Return False

        'インクオブジェクトの取得
        Dim workInks As IEnumerable(Of AlternateContent) = workSlide.ShapeTree.GetAlternateContent()

        For Each ink As AlternateContent In workInks
            Dim inkBrushProperties As Dictionary(Of String, String) = GetInkBrushProperty(ink.Choice.ContentPart.InkXML)
            ' The tip and rasterOp keys must be present and inkEffects must be absent. Width,
            ' height, color and ignorePressure are checked only when present.
            If Not inkBrushProperties.ContainsKey("tip") Then Return False
            If Not inkBrushProperties.ContainsKey("rasterOp") Then Return False
            If inkBrushProperties.ContainsKey("inkEffects") Then Return False
            ' Keys not listed in the cases below are ignored.
            For Each pair As KeyValuePair(Of String, String) In inkBrushProperties
                Select Case pair.Key
                    Case "width"
                        If Not pair.Value.Equals("0.4") Then Return False
                    Case "height"
                        If Not pair.Value.Equals("0.8") Then Return False
                    Case "color"
                        If Not pair.Value.Equals("#00F900") Then Return False
                    Case "tip"
                        If Not pair.Value.Equals("rectangle") Then Return False
                    Case "rasterOp"
                        If Not pair.Value.Equals("maskPen") Then Return False
                    Case "ignorePressure"
                        If Not pair.Value.Equals("1") Then Return False
                End Select
            Next
            ' The stroke's offset and extents come from the first Transform2D under the content
            ' part's source element.
            Dim inkTransform As DocumentFormat.OpenXml.Office2010.PowerPoint.Transform2D = ink.Choice.ContentPart.Source.Elements(Of DocumentFormat.OpenXml.Office2010.PowerPoint.Transform2D)().FirstOrDefault
            If minX > inkTransform.Offset.X.Value Then minX = inkTransform.Offset.X.Value
            If minY > inkTransform.Offset.Y.Value Then minY = inkTransform.Offset.Y.Value

            ' The right edge is X + Cx. For example, X=3000000 and Cx=900000 give 3900000, which
            ' lies inside the accepted maxX range.
            If maxX < inkTransform.Offset.X.Value + inkTransform.Extents.Cx.Value Then
                maxX = inkTransform.Offset.X.Value + inkTransform.Extents.Cx.Value
            End If
            If maxY < inkTransform.Offset.Y.Value + inkTransform.Extents.Cy.Value Then
                maxY = inkTransform.Offset.Y.Value + inkTransform.Extents.Cy.Value
            End If
        Next
        ' 最左のストローク（四角スタンプ）のoffset.x
        If Not (1773044L <= minX And minX <= 1939891L) Then Return False

        ' 最上部のストローク（円スタンプ）のoffset.y
        If Not (4204010L <= minY And minY <= 4546923L) Then Return False

        ' 右下のストローク（四角スタンプ）の右端のx座標 = offset.x + extent.cx
        If Not (3824491L <= maxX And maxX <= 4191611L) Then Return False

        ' 右下のストローク（四角スタンプ）の下端のy座標 = offset.y + extent.cy
        If Not (4418573L <= maxY And maxY <= 4607763L) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Builds a map from each inkml:brushProperty element's name to its value, matching the tag by
    ''' its qualified name. Dictionary.Add throws if the same name appears twice in one ink.
    ''' </summary>
    Private Function GetInkBrushProperty(ByVal TargetXml As Xml.XmlDocument) As Dictionary(Of String, String)

        Dim inkBrushProperties As Xml.XmlNodeList = TargetXml.GetElementsByTagName("inkml:brushProperty")
        Dim NameValues As New Dictionary(Of String, String)
        For Each brushProperty As Xml.XmlNode In inkBrushProperties
            NameValues.Add(brushProperty.Attributes("name").Value, brushProperty.Attributes("value").Value)
        Next
        Return NameValues

    End Function

End Class
