' Wraps presentation shapes and their property and style children for read access. Each Shape
' constructor records one kind of owner (a slide, a notes slide or common slide data) and wraps
' the text body at once, while non-visual properties, shape properties and style are wrapped
' lazily on first read. Placeholder type, text, drawing id, name and bounding rectangle are read
' straight from the underlying element on each call, giving Nothing, False, an empty rectangle or
' a sentinel when a step on the path is absent. ShapeProperties, ShapeStyle and
' GroupShapeProperties share one pattern: check the child exists, build its wrapper once, then
' return the cached wrapper.
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
    Public Class Shape
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.Shape)

        ''' <summary>
        ''' Each constructor sets just one of _slide, _notesSlide and _commonSlideData, leaving the
        ''' other two Nothing.
        ''' </summary>
        Private ReadOnly _slide As Slide
        Private ReadOnly _notesSlide As NotesSlide
        Private ReadOnly _commonSlideData As CommonSlideData
        ''' <summary>
        ''' Wrapped eagerly in every constructor; stays Nothing for shapes without a text body.
        ''' </summary>
        Private ReadOnly _textBody As TextBody
        Private _nonVisualShapeProperties As NonVisualShapeProperties

        Private _shapeProperties As ShapeProperties
        Private _shapeStyle As ShapeStyle

        ''' <summary>
        ''' PlaceHolderType of a shape that is no placeholder; it equals no placeholder type.
        ''' </summary>
        Public Const NotPlaceholder As PlaceholderValues = CType(-1, PlaceholderValues)

        ''' <summary>
        ''' For a shape on a slide; Slide returns the given slide and CommonSlideData returns
        ''' Nothing.
        ''' </summary>
        Public Sub New(document As PresentationDocument, slide As Slide, sp As DocumentFormat.OpenXml.Presentation.Shape)
            MyBase.New(document, sp)
            _slide = slide
            ' The text body is wrapped now rather than on demand, so TextBody reports the body
            ' that existed at construction.
            If Source.TextBody IsNot Nothing Then
                _textBody = New TextBody(document, Me.Source.TextBody)
            End If
        End Sub

        ''' <summary>
        ''' For a shape on a notes slide; both Slide and CommonSlideData return Nothing for such a
        ''' shape.
        ''' </summary>
        Public Sub New(document As PresentationDocument, notesSlide As NotesSlide, sp As DocumentFormat.OpenXml.Presentation.Shape)
            MyBase.New(document, sp)
            _notesSlide = notesSlide
            If Source.TextBody IsNot Nothing Then
                _textBody = New TextBody(document, Me.Source.TextBody)
            End If
        End Sub

        ''' <summary>
        ''' For a shape held in common slide data; Slide returns Nothing.
        ''' </summary>
        Public Sub New(document As PresentationDocument, commonSlideData As CommonSlideData, sp As DocumentFormat.OpenXml.Presentation.Shape)
            MyBase.New(document, sp)
            _commonSlideData = commonSlideData
            If Source.TextBody IsNot Nothing Then
                _textBody = New TextBody(document, Me.Source.TextBody)
            End If
        End Sub

        ''' <summary>
        ''' Set only by the slide constructor.
        ''' </summary>
        Public ReadOnly Property Slide As Slide
            Get
                Return _slide
            End Get
        End Property

        Public ReadOnly Property CommonSlideData As CommonSlideData
            Get
                Return _commonSlideData
            End Get
        End Property

        ''' <summary>
        ''' Returns the wrapper built in the constructor and does not re-check the element.
        ''' </summary>
        Public ReadOnly Property TextBody As TextBody
            Get
                Return _textBody
            End Get
        End Property

        ''' <summary>
        ''' The source child is checked on every call, then the first wrapper built for it is
        ''' reused; ShapeProperties and ShapeStyle work the same way.
        ''' </summary>
        Public ReadOnly Property NonVisualShapeProperties As NonVisualShapeProperties
            Get
                If Source.NonVisualShapeProperties Is Nothing Then
                    Return Nothing
                End If

                If _nonVisualShapeProperties Is Nothing Then
                    _nonVisualShapeProperties = New NonVisualShapeProperties(Me.Document, Me.Source.NonVisualShapeProperties)
                End If

                Return _nonVisualShapeProperties
            End Get
        End Property

        Public ReadOnly Property ShapeProperties As ShapeProperties
            Get
                If Source.ShapeProperties Is Nothing Then
                    Return Nothing
                End If

                If _shapeProperties Is Nothing Then
                    _shapeProperties = New ShapeProperties(Me.Document, Me.Source.ShapeProperties)
                End If

                Return _shapeProperties
            End Get
        End Property

        Public ReadOnly Property ShapeStyle As ShapeStyle
            Get
                If Source.ShapeStyle Is Nothing Then
                    Return Nothing
                End If

                If _shapeStyle Is Nothing Then
                    _shapeStyle = New ShapeStyle(Me.Document, Me.Source.ShapeStyle)
                End If

                Return _shapeStyle
            End Get
        End Property

        ''' <summary>
        ''' Walks nvSpPr, then nvPr, then ph; a missing element anywhere on that path means the
        ''' shape is not a placeholder and yields NotPlaceholder.
        ''' </summary>
        Public ReadOnly Property PlaceHolderType As PlaceholderValues
            Get
                If Source.NonVisualShapeProperties Is Nothing Then
                    Return NotPlaceholder
                End If

                If Source.NonVisualShapeProperties.ApplicationNonVisualDrawingProperties Is Nothing Then
                    Return NotPlaceholder
                End If

                If Source.NonVisualShapeProperties.ApplicationNonVisualDrawingProperties.PlaceholderShape Is Nothing Then
                    Return NotPlaceholder
                End If

                ' A ph element without a type attribute counts as an Object placeholder, so a bare
                ' ph carrying only an idx reads as Object, not NotPlaceholder.
                If Source.NonVisualShapeProperties.ApplicationNonVisualDrawingProperties.PlaceholderShape.Type Is Nothing Then
                    Return PlaceholderValues.Object
                End If

                Return Source.NonVisualShapeProperties.ApplicationNonVisualDrawingProperties.PlaceholderShape.Type.Value
            End Get
        End Property

        ''' <summary>
        ''' Text of every descendant of the shape element joined by the SDK with no separators
        ''' between runs or paragraphs.
        ''' </summary>
        Public ReadOnly Property InnerText As String
            Get
                Return Source.InnerText
            End Get
        End Property

        ''' <summary>
        ''' Requires the shape to have a text body. Only runs under that body are read, each
        ''' contributing its first Text child; runs without one are skipped and nothing is inserted
        ''' between runs or paragraphs, so runs "Hello" and " world" in two paragraphs give "Hello
        ''' world".
        ''' </summary>
        Public ReadOnly Property Text As String
            Get
                Dim sb = New System.Text.StringBuilder()
                For Each run In Source.TextBody.Descendants(Of DocumentFormat.OpenXml.Drawing.Run)()
                    Dim textElement = run.Elements(Of DocumentFormat.OpenXml.Drawing.Text)().FirstOrDefault()
                    If textElement Is Nothing Then
                        Continue For
                    End If
                    sb.Append(textElement.Text)
                Next
                Return sb.ToString()
            End Get
        End Property

        ''' <summary>
        ''' Unlike Text, entries are not joined and a run's whole inner text is taken rather than
        ''' only its first text element; a run with no text still adds an empty string.
        ''' </summary>
        Public ReadOnly Property RunTexts As List(Of String)
            Get
                Dim res = New List(Of String)()
                ' All runs within the shape element are collected, in
                ' document order. Each entry holds one run's inner text.
                For Each run In Source.Descendants(Of DocumentFormat.OpenXml.Drawing.Run)()
                    res.Add(run.InnerText)
                Next
                Return res
            End Get
        End Property

        ''' <summary>
        ''' Reads the txBox flag of the non-visual shape drawing properties; a missing element or
        ''' attribute on that path gives False.
        ''' </summary>
        Public ReadOnly Property IsTextBox As Boolean
            Get
                If Source.NonVisualShapeProperties Is Nothing Then
                    Return False
                End If

                If Source.NonVisualShapeProperties.NonVisualShapeDrawingProperties Is Nothing Then
                    Return False
                End If

                If Source.NonVisualShapeProperties.NonVisualShapeDrawingProperties.TextBox Is Nothing Then
                    Return False
                End If

                Return Source.NonVisualShapeProperties.NonVisualShapeDrawingProperties.TextBox.Value
            End Get
        End Property

        ''' <summary>
        ''' Returns the numeric drawing id as decimal text, e.g. id 4 becomes "4"; Nothing when the
        ''' id or a parent element is absent.
        ''' </summary>
        Public ReadOnly Property AnimationId As String
            Get
                If Source.NonVisualShapeProperties Is Nothing Then
                    Return Nothing
                End If

                If Source.NonVisualShapeProperties.NonVisualDrawingProperties Is Nothing Then
                    Return Nothing
                End If
                If Source.NonVisualShapeProperties.NonVisualDrawingProperties.Id Is Nothing Then
                    Return Nothing
                End If

                Return Source.NonVisualShapeProperties.NonVisualDrawingProperties.Id.Value.ToString()
            End Get
        End Property

        ''' <summary>
        ''' The name attribute as stored; Nothing when it or a parent element is missing.
        ''' </summary>
        Public ReadOnly Property Name As String
            Get
                If Source.NonVisualShapeProperties Is Nothing Then
                    Return Nothing
                End If
                If Source.NonVisualShapeProperties.NonVisualDrawingProperties Is Nothing Then
                    Return Nothing
                End If
                If Source.NonVisualShapeProperties.NonVisualDrawingProperties.Name Is Nothing Then
                    Return Nothing
                End If

                Return Source.NonVisualShapeProperties.NonVisualDrawingProperties.Name.Value.ToString()
            End Get
        End Property

        ''' <summary>
        ''' Builds the bounding box from the 2D transform's offset and extents, in EMUs. Because
        ''' Rectangle is a structure, each Return Nothing gives an all-zero rectangle, so a shape
        ''' lacking any part of the transform reads as position 0,0 with zero size.
        ''' </summary>
        Public ReadOnly Property Rectangle As System.Drawing.Rectangle
            Get
                If Source.ShapeProperties Is Nothing Then
                    Return Nothing
                End If
                If Source.ShapeProperties.Transform2D Is Nothing Then
                    Return Nothing
                End If
                If Source.ShapeProperties.Transform2D.Offset Is Nothing Then
                    Return Nothing
                End If
                If Source.ShapeProperties.Transform2D.Extents Is Nothing Then
                    Return Nothing
                End If

                ' CInt narrows the 64-bit EMU values and throws OverflowException above
                ' Int32.MaxValue; e.g. offset 914400,457200 and extents 1828800 by 914400 give X
                ' 914400, Y 457200, Width 1828800, Height 914400.
                Dim r As System.Drawing.Rectangle = New System.Drawing.Rectangle() With
                    {
                        .X = CInt(Source.ShapeProperties.Transform2D.Offset.X.Value),
                        .Y = CInt(Source.ShapeProperties.Transform2D.Offset.Y.Value),
                        .Width = CInt(Source.ShapeProperties.Transform2D.Extents.Cx.Value),
                        .Height = CInt(Source.ShapeProperties.Transform2D.Extents.Cy.Value)
                    }
                Return r
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Wraps group shape properties and exposes their transform group through a wrapper built on
    ''' first read, after the same presence check used elsewhere in this file.
    ''' </summary>
    Public Class GroupShapeProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.GroupShapeProperties)

        Private _transformGroup As Drawing.TransformGroup

        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.GroupShapeProperties)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property TransformGroup As Drawing.TransformGroup
            Get
                If Source.TransformGroup Is Nothing Then
                    Return Nothing
                End If

                If _transformGroup Is Nothing Then
                    _transformGroup = New Drawing.TransformGroup(Document, Source.TransformGroup)
                End If

                Return _transformGroup
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Geometry, effect, fill and outline children are found by element type among the direct
    ''' children and each is wrapped once on first read; only the first child of each type is used.
    ''' </summary>
    Public Class ShapeProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.ShapeProperties)

        Private _transform2D As Drawing.Transform2D
        Private _presetGeometry As Drawing.PresetGeometry
        Private _customGeometry As Drawing.CustomGeometry
        Private _effectList As Drawing.EffectList

        Private _solidFill As Drawing.SolidFill
        Private _outLine As Drawing.Outline
        Private _patternFill As Drawing.PatternFill
        Private _gradientFill As Drawing.GradientFill

        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.ShapeProperties)
            MyBase.New(document, source)
        End Sub

        ''' <summary>
        ''' Holds the same offset and extents that Shape.Rectangle reads directly from the element
        ''' rather than through this wrapper.
        ''' </summary>
        Public ReadOnly Property Transform2D As Drawing.Transform2D
            Get
                If Source.Transform2D Is Nothing Then
                    Return Nothing
                End If

                If _transform2D Is Nothing Then
                    _transform2D = New Drawing.Transform2D(Document, Source.Transform2D)
                End If

                Return _transform2D
            End Get
        End Property

        ''' <summary>
        ''' Count() only tests for presence; the wrapper then takes the first match, the same
        ''' element GetFirstChild returns in CustomGeometry.
        ''' </summary>
        Public ReadOnly Property PresetGeometry As Drawing.PresetGeometry
            Get
                If Source.Elements(Of DocumentFormat.OpenXml.Drawing.PresetGeometry)().Count() = 0 Then
                    Return Nothing
                End If

                If _presetGeometry Is Nothing Then
                    _presetGeometry = New Drawing.PresetGeometry(Document, Source.Elements(Of DocumentFormat.OpenXml.Drawing.PresetGeometry)().FirstOrDefault())
                End If

                Return _presetGeometry
            End Get
        End Property

        Public ReadOnly Property CustomGeometry As Drawing.CustomGeometry
            Get
                If Source.Elements(Of DocumentFormat.OpenXml.Drawing.CustomGeometry)().Count() = 0 Then
                    Return Nothing
                End If

                If _customGeometry Is Nothing Then
                    _customGeometry = New Drawing.CustomGeometry(Document, Source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.CustomGeometry)())
                End If

                Return _customGeometry
            End Get
        End Property

        Public ReadOnly Property EffectList As Drawing.EffectList
            Get
                If Source.Elements(Of DocumentFormat.OpenXml.Drawing.EffectList)().Count() = 0 Then
                    Return Nothing
                End If

                If _effectList Is Nothing Then
                    _effectList = New Drawing.EffectList(Document, Source.Elements(Of DocumentFormat.OpenXml.Drawing.EffectList)().FirstOrDefault())
                End If

                Return _effectList
            End Get
        End Property

        ''' <summary>
        ''' Each fill type is looked up on its own, so if the element holds several fill children,
        ''' SolidFill, PatternFill and GradientFill can each return a wrapper.
        ''' </summary>
        Public ReadOnly Property SolidFill As Drawing.SolidFill
            Get
                If Source.Elements(Of DocumentFormat.OpenXml.Drawing.SolidFill)().Count() = 0 Then
                    Return Nothing
                End If

                If _solidFill Is Nothing Then
                    _solidFill = New Drawing.SolidFill(Document, Source.Elements(Of DocumentFormat.OpenXml.Drawing.SolidFill)().FirstOrDefault())
                End If

                Return _solidFill
            End Get
        End Property

        ''' <summary>
        ''' Line formatting child, looked up and cached like the fills.
        ''' </summary>
        Public ReadOnly Property OutLine As Drawing.Outline
            Get
                If Source.Elements(Of DocumentFormat.OpenXml.Drawing.Outline)().Count() = 0 Then
                    Return Nothing
                End If

                If _outLine Is Nothing Then
                    _outLine = New Drawing.Outline(Document, Source.Elements(Of DocumentFormat.OpenXml.Drawing.Outline)().FirstOrDefault())
                End If

                Return _outLine
            End Get
        End Property

        Public ReadOnly Property PatternFill As Drawing.PatternFill
            Get
                If Source.Elements(Of DocumentFormat.OpenXml.Drawing.PatternFill)().Count() = 0 Then
                    Return Nothing
                End If

                If _patternFill Is Nothing Then
                    _patternFill = New Drawing.PatternFill(Document, Source.Elements(Of DocumentFormat.OpenXml.Drawing.PatternFill)().FirstOrDefault())
                End If

                Return _patternFill
            End Get
        End Property

        Public ReadOnly Property GradientFill As Drawing.GradientFill
            Get
                If Source.Elements(Of DocumentFormat.OpenXml.Drawing.GradientFill)().Count() = 0 Then
                    Return Nothing
                End If

                If _gradientFill Is Nothing Then
                    _gradientFill = New Drawing.GradientFill(Document, Source.Elements(Of DocumentFormat.OpenXml.Drawing.GradientFill)().FirstOrDefault())
                End If

                Return _gradientFill
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Wraps a shape style's line, fill, effect and font references; each reference is checked on
    ''' every call and wrapped once, so a removed reference returns Nothing while a present one
    ''' returns its first wrapper.
    ''' </summary>
    Public Class ShapeStyle
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.ShapeStyle)

        Private _lineReference As Drawing.LineReference
        Private _fillReference As Drawing.FillReference
        Private _effectReference As Drawing.EffectReference
        Private _fontReference As Drawing.FontReference

        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.ShapeStyle)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property LineReference As Drawing.LineReference
            Get
                If Source.LineReference Is Nothing Then
                    Return Nothing
                End If

                If _lineReference Is Nothing Then
                    _lineReference = New Drawing.LineReference(Document, Source.LineReference)
                End If

                Return _lineReference
            End Get
        End Property

        Public ReadOnly Property FillReference As Drawing.FillReference
            Get
                If Source.FillReference Is Nothing Then
                    Return Nothing
                End If

                If _fillReference Is Nothing Then
                    _fillReference = New Drawing.FillReference(Document, Source.FillReference)
                End If

                Return _fillReference
            End Get
        End Property

        Public ReadOnly Property EffectReference As Drawing.EffectReference
            Get
                If Source.EffectReference Is Nothing Then
                    Return Nothing
                End If

                If _effectReference Is Nothing Then
                    _effectReference = New Drawing.EffectReference(Document, Source.EffectReference)
                End If

                Return _effectReference
            End Get
        End Property

        Public ReadOnly Property FontReference As Drawing.FontReference
            Get
                If Source.FontReference Is Nothing Then
                    Return Nothing
                End If

                If _fontReference Is Nothing Then
                    _fontReference = New Drawing.FontReference(Document, Source.FontReference)
                End If

                Return _fontReference
            End Get
        End Property


    End Class

End Namespace
