' Wraps a slide's animation build list and the graphic build entries under it, down to the diagram
' build settings held in a sub-element. Each level reaches the next through a lazily built, cached
' wrapper: the list yields its first graphics build, that build yields its sub-element, and the
' sub-element yields its diagram build. The graphics build also copies its shape id and expand
' flag into fields when it is constructed.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    Public Class BuildList
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.BuildList)
        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.BuildList)
            MyBase.New(document, source)

        End Sub

        Private _buildGraphics As BuildGraphics
        Public ReadOnly Property BuildGraphics As BuildGraphics
            Get
                ' After the first successful read the cached wrapper is returned without
                ' re-checking the element, so a later removal or replacement of the child is not
                ' seen.
                If _buildGraphics IsNot Nothing Then
                    Return _buildGraphics
                End If

                ' Only the first graphics build child is wrapped; with none present the field
                ' stays Nothing and the lookup runs again on the next read.
                If _buildGraphics Is Nothing AndAlso Source.GetFirstChild(Of DocumentFormat.OpenXml.Presentation.BuildGraphics)() IsNot Nothing Then
                    _buildGraphics = New BuildGraphics(Document, Source.GetFirstChild(Of DocumentFormat.OpenXml.Presentation.BuildGraphics))
                End If
                Return _buildGraphics
            End Get
        End Property
    End Class

    Public Class BuildGraphics
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.BuildGraphics)
        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.BuildGraphics)
            MyBase.New(document, source)
            ' Attribute values are copied once here, so an absent shape id leaves ShapeId as
            ' Nothing and an absent expand flag leaves UiExpand False.
            If source.ShapeId IsNot Nothing Then
                _shapeId = source.ShapeId.Value
            End If
            If source.UiExpand IsNot Nothing Then
                _uiExpand = source.UiExpand.Value
            End If
        End Sub

        Private _buildSubElement As BuildSubElement
        Public ReadOnly Property BuildSubElement As BuildSubElement
            Get
                If _buildSubElement IsNot Nothing Then
                    Return _buildSubElement
                End If
                ' Wrapped on first read only if the element has a sub-element; otherwise Nothing
                ' is returned and the check repeats on the next read.
                If _buildSubElement Is Nothing AndAlso Source.BuildSubElement IsNot Nothing Then
                    _buildSubElement = New BuildSubElement(Document, Source.BuildSubElement)
                End If
                Return _buildSubElement
            End Get
        End Property

        Private _shapeId As String
        Public ReadOnly Property ShapeId As String
            Get
                Return _shapeId
            End Get
        End Property

        Private _uiExpand As Boolean
        Public ReadOnly Property UiExpand As Boolean
            Get
                Return _uiExpand
            End Get
        End Property
    End Class

    Public Class BuildSubElement
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.BuildSubElement)
        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.BuildSubElement)
            MyBase.New(document, source)
        End Sub

        Private _buildDiagram As Drawing.BuildDiagram
        Public ReadOnly Property BuildDiagram As Drawing.BuildDiagram
            Get
                If _buildDiagram IsNot Nothing Then
                    Return _buildDiagram
                End If
                If _buildDiagram Is Nothing AndAlso Source.BuildDiagram IsNot Nothing Then
                    _buildDiagram = New Drawing.BuildDiagram(Document, Source.BuildDiagram)
                End If
                Return _buildDiagram
            End Get
        End Property
    End Class
End Namespace
