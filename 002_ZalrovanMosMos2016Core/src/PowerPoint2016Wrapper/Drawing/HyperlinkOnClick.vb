' Wraps a click hyperlink and resolves its relationship id to a URI through the hyperlink
' relationships of the slide part that contains it, caching the URI after the first successful
' lookup.
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Table = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Table

Namespace PowerPoint2016Wrapper.Drawing
    Public Class HyperlinkOnClick
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.HyperlinkOnClick)

        Private _hyperlink As Uri

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.HyperlinkOnClick)
            MyBase.New(document, source)
            _hyperlink = Nothing
        End Sub

        Public ReadOnly Property Id As String
            Get
                ' Returns Nothing when the relationship id attribute is absent, and Hyperlink then
                ' returns Nothing without searching.
                Return If(Source.Id Is Nothing, Nothing, Source.Id.Value)
            End Get
        End Property

        Public ReadOnly Property Hyperlink As Uri
            Get
                If Me.Id Is Nothing Then Return Nothing

                ' Only a found URI is cached; when no relationship matches, _hyperlink stays
                ' Nothing and the search runs again on the next read.
                If _hyperlink Is Nothing Then
                    ' The lookup goes through the nearest Slide ancestor, so an element that is
                    ' not inside a slide (for instance one detached from the tree) yields Nothing.
                    Dim slide As DocumentFormat.OpenXml.Presentation.Slide = Source.Ancestors(Of DocumentFormat.OpenXml.Presentation.Slide)().FirstOrDefault
                    If slide Is Nothing Then Return Nothing

                    For Each x In slide.SlidePart.HyperlinkRelationships
                        ' The first relationship with an equal id wins, and the comparison is
                        ' ordinal and case-sensitive.
                        If Me.Id.Equals(x.Id) Then
                            _hyperlink = x.Uri
                            Exit For
                        End If
                    Next x
                End If

                Return _hyperlink
            End Get
        End Property
    End Class
End Namespace
