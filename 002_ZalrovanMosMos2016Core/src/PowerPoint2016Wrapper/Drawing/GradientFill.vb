' Wraps an Open XML gradient fill and hands out wrappers for its stop list and its path,
' tile-rectangle and linear parts, each looked up from the underlying element when the property is
' read. Every getter first checks whether the child element exists and returns Nothing when it
' does not.
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Table = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Table

Namespace PowerPoint2016Wrapper.Drawing
    Public Class GradientFill
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.GradientFill)

        Private _gradientStopList As GradientStopList
        Private _pathGradientFill As PathGradientFill
        Private _tileRectangle As TileRectangle
        Private _linearGradientFill As LinearGradientFill

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.GradientFill)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property GradientStopList As GradientStopList
            Get
                ' The presence check runs before the cache check, so once the stop list is removed
                ' from the element this returns Nothing even if a wrapper was cached earlier.
                If Source.GradientStopList Is Nothing Then Return Nothing

                ' Built once and then reused; the wrapped list takes its stops when it is
                ' constructed, so stops added to the element later do not show up through this
                ' cached instance.
                If _gradientStopList Is Nothing Then _gradientStopList = New GradientStopList(Me.Document, Me.Source.GradientStopList)
                Return _gradientStopList
            End Get
        End Property

        Public ReadOnly Property PathGradientFill As PathGradientFill
            Get
                ' Unlike GradientStopList, this getter builds a new wrapper on every read that
                ' finds the element, so each read returns a different instance and the field only
                ' holds the latest one; only the first matching child is used.
                If Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.PathGradientFill).Count = 0 Then Return Nothing

                If Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.PathGradientFill).FirstOrDefault IsNot Nothing Then _pathGradientFill = New PathGradientFill(Me.Document, Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.PathGradientFill).FirstOrDefault)
                Return _pathGradientFill
            End Get
        End Property

        Public ReadOnly Property TileRectangle As TileRectangle
            Get
                ' Works the same way as PathGradientFill: a new wrapper on each read, built around
                ' the first tile-rectangle child.
                If Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.TileRectangle).Count = 0 Then Return Nothing

                If Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.TileRectangle).FirstOrDefault IsNot Nothing Then _tileRectangle = New TileRectangle(Me.Document, Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.TileRectangle).FirstOrDefault)
                Return _tileRectangle
            End Get
        End Property

        Public ReadOnly Property LinearGradientFill As LinearGradientFill
            Get
                ' Same pattern again: Nothing when there is no linear child, otherwise a new
                ' wrapper around the first one.
                If Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.LinearGradientFill).Count = 0 Then Return Nothing

                If Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.LinearGradientFill).FirstOrDefault IsNot Nothing Then _linearGradientFill = New LinearGradientFill(Me.Document, Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.LinearGradientFill).FirstOrDefault)
                Return _linearGradientFill
            End Get
        End Property
    End Class
End Namespace
