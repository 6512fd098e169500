' Checks a diagram on the titled slide against the answer presentation. The shape and graphic
' frame counts must match, and then the layout, color and quick-style identifiers of the first
' frame's diagram are compared. GetPoint follows the frame's relationship ids to the diagram data
' model and picks the document point, whose property set carries those identifiers.
Imports Zalrovan.Mos.Mos2016.Core
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram


Public Class Verifier2_5_4
    Inherits AbstractPresentationDocumentVerifier

    Private Const MeanTitleText As String = "店内施策"

    Protected Overrides Function VerifyInner() As Boolean

        Dim w_slide As Slide = Me.WorkDocument.Slides.GetBySlideTitle(Verifier2_5_4.MeanTitleText)
        If w_slide Is Nothing Then
            Return False
        End If
        Dim a_slide As Slide = Me.AnswerDocument.Slides.GetBySlideTitle(Verifier2_5_4.MeanTitleText)

        If w_slide.ShapeTree.Count <> a_slide.ShapeTree.Count Then
            Return False
        End If

        If w_slide.GraphicFrames.Count <> a_slide.GraphicFrames.Count Then
            Return False
        End If

        ' Only the first graphic frame of each slide is compared.
        Dim w_graphicFrame As GraphicFrame = w_slide.GraphicFrames.FirstOrDefault()
        Dim a_graphicFrame As GraphicFrame = a_slide.GraphicFrames.FirstOrDefault()

        Dim w_point As Point = Me.GetPoint(w_graphicFrame)
        If w_point Is Nothing Then
            Return False
        End If

        ' A worked diagram with no document point, or with a document point lacking a property
        ' set, fails here.
        If w_point.PropertySet Is Nothing Then Return False
        Dim w_propertySet As PropertySet = w_point.PropertySet
        Dim a_propertySet As PropertySet = Me.GetPoint(a_graphicFrame).PropertySet

        If Not a_propertySet.LayoutTypeId.Equals(w_propertySet.LayoutTypeId) Then
            Return False
        End If
        ' Unlike the other identifiers, the layout category uses Contains, so the answer value
        ' only needs to include the worked value as a substring; an answer of process1 accepts a
        ' worked value of process.
        If Not a_propertySet.LayoutCategoryId.Contains(w_propertySet.LayoutCategoryId) Then
            Return False
        End If
        If Not a_propertySet.ColorType.Equals(w_propertySet.ColorType) Then
            Return False
        End If
        If Not a_propertySet.ColorCategoryId.Equals(w_propertySet.ColorCategoryId) Then
            Return False
        End If
        If Not a_propertySet.QuickStyleTypeId.Equals(w_propertySet.QuickStyleTypeId) Then
            Return False
        End If
        If Not a_propertySet.QuickStyleCategoryId.Equals(w_propertySet.QuickStyleCategoryId) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns Nothing when the frame's relationships give no data model or point list, or when no
    ''' point has the document type.
    ''' </summary>
    Private Function GetPoint(GraphicFrame As GraphicFrame) As Point
        Dim relIds As RelationshipIds = GraphicFrame.Graphic.GraphicData.RelationshipIds
        If relIds.DataModel Is Nothing Then Return Nothing
        If relIds.DataModel.PointList Is Nothing Then Return Nothing

        Dim w_pointList As PointList = relIds.DataModel.PointList

        ' When several points have the document type, only the first one in list order is used.
        Return w_pointList.Where(Function(p)
                                     Return p.Type = DocumentFormat.OpenXml.Drawing.Diagrams.PointValues.Document
                                 End Function).FirstOrDefault()
    End Function
End Class
