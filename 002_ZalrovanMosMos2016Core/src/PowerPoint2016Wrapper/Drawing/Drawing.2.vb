Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Table = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Table

Namespace PowerPoint2016Wrapper.Drawing

    ''' <summary>
    ''' Wraps an a:gradFill. Each child property returns Nothing when the source has no element of
    ''' that kind.
    ''' </summary>
    Public Class GradientFill
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.GradientFill)

        Private _gradientStopList As GradientStopList
        Private _pathGradientFill As PathGradientFill
        Private _tileRectangle As TileRectangle
        Private _linearGradientFill As LinearGradientFill

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.GradientFill)
            MyBase.New(document, source)
        End Sub

        ''' <summary>
        ''' The null check comes before the cache, so an absent list returns Nothing and caches
        ''' nothing. Once built, the same wrapper is returned on every later read.
        ''' </summary>
        Public ReadOnly Property GradientStopList As GradientStopList
            Get
                If Source.GradientStopList Is Nothing Then Return Nothing

                If _gradientStopList Is Nothing Then _gradientStopList = New GradientStopList(Me.Document, Me.Source.GradientStopList)
                Return _gradientStopList
            End Get
        End Property

        ''' <summary>
        ''' Unlike GradientStopList, this wrapper is not reused. Each read that finds an a:path
        ''' child builds a new PathGradientFill, so two reads give distinct objects. Only the first
        ''' a:path child is wrapped.
        ''' </summary>
        Public ReadOnly Property PathGradientFill As PathGradientFill
            Get
                If Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.PathGradientFill).Count = 0 Then Return Nothing

                If Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.PathGradientFill).FirstOrDefault IsNot Nothing Then _pathGradientFill = New PathGradientFill(Me.Document, Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.PathGradientFill).FirstOrDefault)
                Return _pathGradientFill
            End Get
        End Property

        ''' <summary>
        ''' Each read builds a new wrapper around the first a:tileRect child, so reference identity
        ''' does not hold across reads.
        ''' </summary>
        Public ReadOnly Property TileRectangle As TileRectangle
            Get
                If Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.TileRectangle).Count = 0 Then Return Nothing

                If Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.TileRectangle).FirstOrDefault IsNot Nothing Then _tileRectangle = New TileRectangle(Me.Document, Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.TileRectangle).FirstOrDefault)
                Return _tileRectangle
            End Get
        End Property

        ''' <summary>
        ''' Each read builds a new wrapper around the first a:lin child. The result is Nothing when
        ''' there is none.
        ''' </summary>
        Public ReadOnly Property LinearGradientFill As LinearGradientFill
            Get
                If Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.LinearGradientFill).Count = 0 Then Return Nothing

                If Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.LinearGradientFill).FirstOrDefault IsNot Nothing Then _linearGradientFill = New LinearGradientFill(Me.Document, Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.LinearGradientFill).FirstOrDefault)
                Return _linearGradientFill
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Scheme color and position are copied in the constructor. Later edits to the source element
    ''' are not reflected here.
    ''' </summary>
    Public Class GradientStop
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.GradientStop)

        Private ReadOnly _schemeColor As SchemeColor
        Private ReadOnly _position As Int32

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.GradientStop)
            MyBase.New(document, source)

            ' The color stays Nothing when the stop uses a color other than a scheme color.
            If source.SchemeColor IsNot Nothing Then _schemeColor = New SchemeColor(document, source.SchemeColor)
            ' Position is in thousandths of a percent along the gradient, so 50000 is halfway. An
            ' absent pos also gives 0, the same as a stop at the start.
            If source.Position IsNot Nothing Then _position = source.Position.Value
        End Sub

        Public ReadOnly Property SchemeColor As SchemeColor
            Get
                Return _schemeColor
            End Get
        End Property

        Public ReadOnly Property Position As Integer
            Get
                Return _position
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Stops are added in document order, and children other than a:gs are ignored. An a:gsLst with
    ''' no stops gives an empty list.
    ''' </summary>
    Public Class GradientStopList
        Inherits ListWrapper(Of DocumentFormat.OpenXml.Drawing.GradientStopList, GradientStop)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.GradientStopList)
            MyBase.New(document, source)

            For Each x In source.Elements(Of DocumentFormat.OpenXml.Drawing.GradientStop)()
                Me.Add(New GradientStop(document, x))
            Next x
        End Sub
    End Class

    ''' <summary>
    ''' The slide is kept only to pass on to GraphicData, which needs it to resolve chart
    ''' relationships.
    ''' </summary>
    Public Class Graphic
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Graphic)

        Private ReadOnly _slide As Slide
        Private ReadOnly _graphicData As GraphicData

        Public Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.Graphic)
            MyBase.New(document, source)
            _slide = slide

            ' GraphicData stays Nothing when the graphic has no a:graphicData child.
            If source.GraphicData IsNot Nothing Then _graphicData = New GraphicData(document, slide, source.GraphicData)
        End Sub

        Public ReadOnly Property GraphicData As GraphicData
            Get
                Return _graphicData
            End Get
        End Property
    End Class

    Public Class GraphicData
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.GraphicData)

        Private ReadOnly _slide As Slide
        Private ReadOnly _chartSpace As ChartSpace
        Private ReadOnly _diagram As RelationshipIds
        Private _table As Table
        Private _alternateContent As AlternateContent

        ''' <summary>
        ''' The chart, the diagram ids and the alternate content are wrapped once here, but the
        ''' table is wrapped on first read. Only the first child of each kind is used. The slide
        ''' passed in must be the one whose part owns the chart relationship, or the chart lookup
        ''' finds nothing.
        ''' </summary>
        Public Sub New(document As PresentationDocument, slide As Slide, source As DocumentFormat.OpenXml.Drawing.GraphicData)
            MyBase.New(document, source)
            _slide = slide

            If source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.ChartReference)().FirstOrDefault IsNot Nothing Then _chartSpace = NewChartSpace(document, slide, source.Elements(Of DocumentFormat.OpenXml.Drawing.Charts.ChartReference).FirstOrDefault)
            If source.Elements(Of DocumentFormat.OpenXml.Drawing.Diagrams.RelationshipIds).FirstOrDefault IsNot Nothing Then _diagram = New RelationshipIds(document, slide, source.Elements(Of DocumentFormat.OpenXml.Drawing.Diagrams.RelationshipIds).FirstOrDefault)
            If source.Elements(Of DocumentFormat.OpenXml.AlternateContent).FirstOrDefault IsNot Nothing Then _alternateContent = New AlternateContent(document, source.Elements(Of DocumentFormat.OpenXml.AlternateContent).FirstOrDefault)
        End Sub

        ''' <summary>
        ''' Resolves a c:chart reference by matching its relationship id against the parts related
        ''' to this slide's part. The comparison is ordinal and case-sensitive. A part with the
        ''' matching id is skipped if it is not a ChartPart, has no ChartSpace root, or has a root
        ''' with no Chart element. If no part qualifies, the result is Nothing and Chart stays
        ''' empty.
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

        ''' <summary>
        ''' Built on first read and cached after that. Only the first a:tbl child is wrapped.
        ''' </summary>
        Public ReadOnly Property Table As Table
            Get
                If Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.Table).Count = 0 Then Return Nothing

                If _table Is Nothing Then _table = New Table(Me.Document, Me.Source.Elements(Of DocumentFormat.OpenXml.Drawing.Table).FirstOrDefault)
                Return _table
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Width is in EMUs, at 914400 per inch, so 1828800 is two inches. An absent width reads as 0.
    ''' </summary>
    Public Class GridColumn
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.GridColumn)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.GridColumn)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Width As Int64
            Get
                Return If(Source.Width Is Nothing, 0L, Source.Width.Value)
            End Get
        End Property
    End Class

    Public Class HueModulation
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.HueModulation)

        Private ReadOnly _value As Integer

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.HueModulation)
            MyBase.New(document, source)

            ' Val is in thousandths of a percent, so 50000 is 50%. An absent value reads as 0,
            ' which cannot be told apart from an explicit 0.
            If source.Val IsNot Nothing Then _value = source.Val.Value
        End Sub

        Public ReadOnly Property Value As Integer
            Get
                Return _value
            End Get
        End Property
    End Class

    Public Class HyperlinkOnClick
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.HyperlinkOnClick)

        Private _hyperlink As Uri

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.HyperlinkOnClick)
            MyBase.New(document, source)
            _hyperlink = Nothing
        End Sub

        Public ReadOnly Property Id As String
            Get
                Return If(Source.Id Is Nothing, Nothing, Source.Id.Value)
            End Get
        End Property

        ''' <summary>
        ''' Id is a relationship id, looked up among the hyperlink relationships of the part of the
        ''' enclosing slide. A Uri that is found is cached. If no relationship matches, the field
        ''' stays Nothing and the search runs again on the next read.
        ''' </summary>
        Public ReadOnly Property Hyperlink As Uri
            Get
                If Me.Id Is Nothing Then Return Nothing

                If _hyperlink Is Nothing Then
                    Dim slide As DocumentFormat.OpenXml.Presentation.Slide = Source.Ancestors(Of DocumentFormat.OpenXml.Presentation.Slide)().FirstOrDefault
                    If slide Is Nothing Then Return Nothing

                    For Each x In slide.SlidePart.HyperlinkRelationships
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

    ''' <summary>
    ''' Each paragraph level has its own element type in the SDK, so there is one class per level.
    ''' The nine classes share this shape, and a change here belongs in all nine. Only the first
    ''' a:buFont and the first a:buChar are wrapped, and each stays Nothing when absent.
    ''' </summary>
    Public Class Level1ParagraphProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Level1ParagraphProperties)

        Private ReadOnly _bulletFont As BulletFont
        Private ReadOnly _characterBullet As CharacterBullet

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Level1ParagraphProperties)
            MyBase.New(document, source)

            ' Count is checked first, so FirstOrDefault never returns Nothing here.
            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont).Count Then _bulletFont = New BulletFont(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont)().FirstOrDefault)
            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet).Count Then _characterBullet = New CharacterBullet(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet)().FirstOrDefault)
        End Sub

        Public ReadOnly Property BulletFont As BulletFont
            Get
                Return _bulletFont
            End Get
        End Property

        Public ReadOnly Property CharacterBullet As CharacterBullet
            Get
                Return _characterBullet
            End Get
        End Property
    End Class

    Public Class Level2ParagraphProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Level2ParagraphProperties)

        Private ReadOnly _bulletFont As BulletFont
        Private ReadOnly _characterBullet As CharacterBullet

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Level2ParagraphProperties)
            MyBase.New(document, source)

            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont).Count Then _bulletFont = New BulletFont(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont)().FirstOrDefault)
            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet).Count Then _characterBullet = New CharacterBullet(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet)().FirstOrDefault)
        End Sub

        Public ReadOnly Property BulletFont As BulletFont
            Get
                Return _bulletFont
            End Get
        End Property

        Public ReadOnly Property CharacterBullet As CharacterBullet
            Get
                Return _characterBullet
            End Get
        End Property
    End Class

    Public Class Level3ParagraphProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Level3ParagraphProperties)

        Private ReadOnly _bulletFont As BulletFont
        Private ReadOnly _characterBullet As CharacterBullet

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Level3ParagraphProperties)
            MyBase.New(document, source)

            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont).Count Then _bulletFont = New BulletFont(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont)().FirstOrDefault)
            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet).Count Then _characterBullet = New CharacterBullet(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet)().FirstOrDefault)
        End Sub

        Public ReadOnly Property BulletFont As BulletFont
            Get
                Return _bulletFont
            End Get
        End Property

        Public ReadOnly Property CharacterBullet As CharacterBullet
            Get
                Return _characterBullet
            End Get
        End Property
    End Class

    Public Class Level4ParagraphProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Level4ParagraphProperties)

        Private ReadOnly _bulletFont As BulletFont
        Private ReadOnly _characterBullet As CharacterBullet

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Level4ParagraphProperties)
            MyBase.New(document, source)

            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont).Count Then _bulletFont = New BulletFont(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont)().FirstOrDefault)
            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet).Count Then _characterBullet = New CharacterBullet(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet)().FirstOrDefault)
        End Sub

        Public ReadOnly Property BulletFont As BulletFont
            Get
                Return _bulletFont
            End Get
        End Property

        Public ReadOnly Property CharacterBullet As CharacterBullet
            Get
                Return _characterBullet
            End Get
        End Property
    End Class

    Public Class Level5ParagraphProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Level5ParagraphProperties)

        Private ReadOnly _bulletFont As BulletFont
        Private ReadOnly _characterBullet As CharacterBullet

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Level5ParagraphProperties)
            MyBase.New(document, source)

            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont).Count Then _bulletFont = New BulletFont(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont)().FirstOrDefault)
            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet).Count Then _characterBullet = New CharacterBullet(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet)().FirstOrDefault)
        End Sub

        Public ReadOnly Property BulletFont As BulletFont
            Get
                Return _bulletFont
            End Get
        End Property

        Public ReadOnly Property CharacterBullet As CharacterBullet
            Get
                Return _characterBullet
            End Get
        End Property
    End Class

    Public Class Level6ParagraphProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Level6ParagraphProperties)

        Private ReadOnly _bulletFont As BulletFont
        Private ReadOnly _characterBullet As CharacterBullet

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Level6ParagraphProperties)
            MyBase.New(document, source)

            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont).Count Then _bulletFont = New BulletFont(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont)().FirstOrDefault)
            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet).Count Then _characterBullet = New CharacterBullet(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet)().FirstOrDefault)
        End Sub

        Public ReadOnly Property BulletFont As BulletFont
            Get
                Return _bulletFont
            End Get
        End Property

        Public ReadOnly Property CharacterBullet As CharacterBullet
            Get
                Return _characterBullet
            End Get
        End Property
    End Class

    Public Class Level7ParagraphProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Level7ParagraphProperties)

        Private ReadOnly _bulletFont As BulletFont
        Private ReadOnly _characterBullet As CharacterBullet

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Level7ParagraphProperties)
            MyBase.New(document, source)

            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont).Count Then _bulletFont = New BulletFont(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont)().FirstOrDefault)
            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet).Count Then _characterBullet = New CharacterBullet(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet)().FirstOrDefault)
        End Sub

        Public ReadOnly Property BulletFont As BulletFont
            Get
                Return _bulletFont
            End Get
        End Property

        Public ReadOnly Property CharacterBullet As CharacterBullet
            Get
                Return _characterBullet
            End Get
        End Property
    End Class

    Public Class Level8ParagraphProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Level8ParagraphProperties)

        Private ReadOnly _bulletFont As BulletFont
        Private ReadOnly _characterBullet As CharacterBullet

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Level8ParagraphProperties)
            MyBase.New(document, source)

            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont).Count Then _bulletFont = New BulletFont(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont)().FirstOrDefault)
            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet).Count Then _characterBullet = New CharacterBullet(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet)().FirstOrDefault)
        End Sub

        Public ReadOnly Property BulletFont As BulletFont
            Get
                Return _bulletFont
            End Get
        End Property

        Public ReadOnly Property CharacterBullet As CharacterBullet
            Get
                Return _characterBullet
            End Get
        End Property
    End Class

    Public Class Level9ParagraphProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Level9ParagraphProperties)

        Private ReadOnly _bulletFont As BulletFont
        Private ReadOnly _characterBullet As CharacterBullet

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Level9ParagraphProperties)
            MyBase.New(document, source)

            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont).Count Then _bulletFont = New BulletFont(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont)().FirstOrDefault)
            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet).Count Then _characterBullet = New CharacterBullet(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet)().FirstOrDefault)
        End Sub

        Public ReadOnly Property BulletFont As BulletFont
            Get
                Return _bulletFont
            End Get
        End Property

        Public ReadOnly Property CharacterBullet As CharacterBullet
            Get
                Return _characterBullet
            End Get
        End Property
    End Class

    Public Class LightRig
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.LightRig)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.LightRig)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Direction As DocumentFormat.OpenXml.Drawing.LightRigDirectionValues
            Get
                Return Source.Direction.Value
            End Get
        End Property

        Public ReadOnly Property Rig As DocumentFormat.OpenXml.Drawing.LightRigValues
            Get
                Return Source.Rig.Value
            End Get
        End Property
    End Class

    Public Class LinearGradientFill
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.LinearGradientFill)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.LinearGradientFill)
            MyBase.New(document, source)
        End Sub

        ''' <summary>
        ''' Angle is in 60000ths of a degree, so 5400000 is 90 degrees. An absent ang reads as 0,
        ''' the same as a left-to-right gradient angle of zero.
        ''' </summary>
        Public ReadOnly Property Angle As Integer
            Get
                Return If(Source.Angle Is Nothing, 0, Source.Angle.Value)
            End Get
        End Property

        ''' <summary>
        ''' An absent scaled attribute reads as False.
        ''' </summary>
        Public ReadOnly Property Scaled As Boolean
            Get
                Return If(Source.Scaled Is Nothing, False, Source.Scaled.Value)
            End Get
        End Property
    End Class

    Public Class LineReference
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.LineReference)

        Private _schemeColor As SchemeColor

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.LineReference)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Index As UInt32
            Get
                ' An absent idx reads as 0, which is the same as an explicit 0.
                Return If(Source.Index Is Nothing, 0UI, Source.Index.Value)
            End Get
        End Property

        ''' <summary>
        ''' Built on first read and cached after that. It returns Nothing when the reference carries
        ''' no scheme color.
        ''' </summary>
        Public ReadOnly Property SchemeColor As SchemeColor
            Get
                If Source.SchemeColor Is Nothing Then Return Nothing

                If _schemeColor Is Nothing Then _schemeColor = New SchemeColor(Me.Document, Source.SchemeColor)
                Return _schemeColor
            End Get
        End Property
    End Class
End Namespace
