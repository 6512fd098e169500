' Checks the SmartArt graphic on the titled slide against the answer document. In the first
' graphic frame's data model, the working document's Document point must carry the expected layout
' type and category. Every point is then compared by position with the answer's point for type,
' layout ids and the text of each run. A difference in point count, order or run text returns
' False.
Imports System.Xml.XPath
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing

Public Class Verifier3_2_3
    Inherits AbstractPresentationDocumentVerifier

    Const MeanSliteTitle As String = "活き活きパソコン倶楽部の特徴"
    Const LayoutTypeId As String = "urn:microsoft.com/office/officeart/2005/8/layout/vList2"
    ''' <summary>
    ''' Checked with Contains, so any category in this list is accepted.
    ''' </summary>
    Shared ReadOnly LayoutCategoryIds As New List(Of String) From _
    {
        "list"
    }

    Protected Overrides Function VerifyInner() As Boolean

        Dim slideExpect = Me.WorkDocument.Slides.GetBySlideTitle(MeanSliteTitle)
        If slideExpect Is Nothing Then Return False
        ' The answer slide, frame and data model are reached through the same title and path as
        ' the working ones.
        Dim slideAns = MyBase.AnswerDocument.Slides.GetBySlideTitle(MeanSliteTitle)

        Dim graExpect = slideExpect.GraphicFrames.FirstOrDefault()
        If graExpect Is Nothing Then Return False
        Dim graAns = slideAns.GraphicFrames.FirstOrDefault()

        Dim graDataExpect = graExpect.[Graphic].GraphicData
        Dim graDataAns = graAns.[Graphic].GraphicData

        Dim idsExpect = graDataExpect.RelationshipIds
        Dim idsAns = graDataAns.RelationshipIds

        If idsExpect.DataModel Is Nothing Then Return False
        If idsExpect.DataModel.PointList Is Nothing Then Return False
        Dim PointListExpect = idsExpect.DataModel.PointList
        ' The point whose type is Document holds, in its property set, the layout ids checked
        ' against the constants.
        Dim Point1 = PointListExpect.Where(Function(p) p.Type = DocumentFormat.OpenXml.Drawing.Diagrams.PointValues.Document).FirstOrDefault()
        If Point1 Is Nothing Then Return False
        If Point1.PropertySet Is Nothing Then Return False
        With Point1.PropertySet
            If LayoutTypeId.Equals(.LayoutTypeId) = False Then Return False
            If LayoutCategoryIds.Contains(.LayoutCategoryId) = False Then Return False
        End With

        Dim listDiagramPointExpect As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram.PointList = idsExpect.DataModel.PointList
        Dim listDiagDramPointAns As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram.PointList = idsAns.DataModel.PointList

        ' Points are paired by index, so both lists must have the same length and order.
        If listDiagramPointExpect.Count() <> listDiagDramPointAns.Count() Then Return False

        For index = 0 To listDiagramPointExpect.Count - 1

            Dim diagramPointExpectPoint = listDiagramPointExpect(index).Source
            Dim diagramPointAnsPoint = listDiagDramPointAns(index).Source

            If IsSameVal_OpenXmlSimpleType(diagramPointExpectPoint.Type, diagramPointAnsPoint.Type, Nothing) = False Then Return False
            If IsSameVal_OpenXmlSimpleType(diagramPointExpectPoint.PropertySet.LayoutCategoryId, diagramPointAnsPoint.PropertySet.LayoutCategoryId, Nothing) = False Then Return False
            If IsSameVal_OpenXmlSimpleType(diagramPointExpectPoint.PropertySet.LayoutTypeId, diagramPointAnsPoint.PropertySet.LayoutTypeId, Nothing) = False Then Return False

            ' All Run descendants of each point are collected in document order, and the counts
            ' must agree before texts are paired; for example, runs "A","B" against "A","B","C"
            ' fail on count.
            Dim textExpect = diagramPointExpectPoint.Descendants(Of DocumentFormat.OpenXml.Drawing.Run)()
            Dim textAnd = diagramPointAnsPoint.Descendants(Of DocumentFormat.OpenXml.Drawing.Run)()

            Dim textExpectCount = textExpect.Count()
            Dim textAnsCount = textAnd.Count()

            If textExpectCount <> textAnsCount Then Return False

            For indexText = 0 To textExpectCount - 1
                Dim textExpect1 = textExpect(indexText).InnerText
                Dim textAns1 = textAnd(indexText).InnerText
                ' String.Equals is ordinal and case-sensitive, so texts that differ only in case
                ' or character width fail.
                If textExpect1.Equals(textAns1) = False Then Return False
            Next

        Next

        Return True


    End Function

End Class
