' Wraps graphic data and, at construction, resolves whichever chart, diagram-relationship and
' alternate-content children are present into wrapper objects. A chart is found by following the
' reference's relationship id into the owning slide's parts, so the slide passed in must be the
' one that holds this element. The table wrapper is built lazily on first read and then cached.
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Table = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Table

Namespace PowerPoint2016Wrapper.Drawing
    Public Class GraphicData
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.GraphicData)

        Private ReadOnly _slide As Slide
        Private ReadOnly _chartSpace As ChartSpace
        Private ReadOnly _diagram As RelationshipIds
        Private _table As Table
        Private _alternateContent As AlternateContent

        Public Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.GraphicData)
            MyBase.New(document, source)
            _slide = slide

            ' Only the first chart reference is followed; _chartSpace stays Nothing if the
            ' reference cannot be resolved to a usable chart part.
            If source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.ChartReference)().FirstOrDefault IsNot Nothing Then _chartSpace = NewChartSpace(document, slide, source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.ChartReference).FirstOrDefault)
            ' The first diagram relationship-id child is wrapped together with the slide, so its
            ' relationships can be resolved against the same slide part.
            If source.Elements(Of DocumentFormat.OpenXml.Drawing.Diagrams.RelationshipIds).FirstOrDefault IsNot Nothing Then _diagram = New RelationshipIds(document, slide, source.Elements(Of DocumentFormat.OpenXml.Drawing.Diagrams.RelationshipIds).FirstOrDefault)
            ' Only the first alternate-content child is wrapped; it stays Nothing when there is
            ' none.
            If source.Elements(Of DocumentFormat.OpenXml.AlternateContent).FirstOrDefault IsNot Nothing Then _alternateContent = New AlternateContent(document, source.Elements(Of DocumentFormat.OpenXml.AlternateContent).FirstOrDefault)
        End Sub

        ''' <summary>
        ''' Walks the slide part's related parts looking for the one whose relationship id matches
        ''' the reference; a match is skipped, and the search goes on, when it is not a chart part,
        ''' has no chart space, or its chart space has no chart element. The first match that passes
        ''' all three checks is wrapped and returned, and Nothing comes back if none does.
        ''' </summary>
        Private Function NewChartSpace(document As PresentationDocument, slide As Slide, chartReference As DocumentFormat.OpenXml.Drawing.Charts.ChartReference) As ChartSpace
            For Each x In slide.Source.SlidePart.Parts
                If String.Equals(x.RelationshipId, chartReference.Id.Value) Then
                    If TypeOf x.OpenXmlPart IsNot ChartPart Then Continue For

                    Dim part As ChartPart = CType(x.OpenXmlPart, ChartPart)
                    If part.ChartSpace Is Nothing Then Continue For
                    If part.ChartSpace.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.Chart).Count = 0 Then Continue For

                    Return New ChartSpace(document, slide, part.ChartSpace)
                End If
            Next

            Return Nothing
        End Function

        Public ReadOnly Property Chart As ChartSpace
            Get
                Return _chartSpace
            End Get
        End Property

        Public ReadOnly Property RelationshipIds As RelationshipIds
            Get
                Return _diagram
            End Get
        End Property

        Public ReadOnly Property AlternateContent As AlternateContent
            Get
                Return _alternateContent
            End Get
        End Property

        Public ReadOnly Property Table As Table
            Get
                ' Checked before the cache, so a table removed from the element gives Nothing; the
                ' first table child is wrapped once and then reused.
                If Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.Table).Count = 0 Then Return Nothing

                If _table Is Nothing Then _table = New Table(Me.Document, Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.Table).FirstOrDefault)
                Return _table
            End Get
        End Property
    End Class
End Namespace
