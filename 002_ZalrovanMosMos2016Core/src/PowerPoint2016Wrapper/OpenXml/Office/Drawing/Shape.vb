' Wraps an Office drawing shape. It gives the shape's text body, shape properties and model id,
' its text in two forms, and whether it is flagged as a text box. The constructor captures the
' text body, properties and model id once, while Text, RunTexts, InnerText and IsTextBox read the
' source on every call. ShapeProperties and the TextBody class declared here wrap their own
' children lazily and cache them. Inside this namespace, the names TextBody and ShapeProperties
' refer to these classes rather than to the imported Drawing ones, because the enclosing namespace
' takes precedence over imports.
Imports System.Text
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation

Namespace PowerPoint2016Wrapper.OpenXml.Office.Drawing

    Public Class Shape
        Inherits Wrapper(Of DocumentFormat.OpenXml.Office.Drawing.Shape)

        Private ReadOnly _textBody As TextBody
        Private ReadOnly _shapeProperties As ShapeProperties
        Private ReadOnly _modelId As String

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office.Drawing.Shape)
            MyBase.New(document, source)

            ' VB names ignore case, so in this constructor the parameter source shadows the
            ' inherited Source property, and these lines read the parameter.
            If Source.TextBody IsNot Nothing Then
                _textBody = New TextBody(document, Source.TextBody)
            End If

            If Source.ShapeProperties IsNot Nothing Then
                _shapeProperties = New ShapeProperties(document, Source.ShapeProperties)
            End If
            ' An absent model id leaves _modelId as Nothing.
            If Source.ModelId IsNot Nothing Then
                _modelId = Source.ModelId.Value
            End If
        End Sub

        Public ReadOnly Property ShapeProperties As ShapeProperties
            Get
                Return _shapeProperties
            End Get
        End Property

        Public ReadOnly Property ModelId As String
            Get
                Return _modelId
            End Get
        End Property

        Public ReadOnly Property TextBody As TextBody
            Get
                Return _textBody
            End Get
        End Property

        Public ReadOnly Property InnerText As String
            Get
                ' Concatenates all text under the shape, not just the text body, with no
                ' separators.
                Return Source.InnerText
            End Get
        End Property

        Public ReadOnly Property Text As String
            Get
                ' Only run elements count, so text in fields and line breaks is left out.
                Dim builder = New StringBuilder

                ' A shape with no text body gives an empty string rather than Nothing.
                If Source.TextBody Is Nothing Then
                    Return String.Empty
                End If

                ' Runs are joined with no separators, even across paragraphs: paragraphs "Hi" and
                ' "there" give "Hithere". A run with no text child is skipped, and only the first
                ' text child of a run is used.
                For Each run In Source.TextBody.Descendants(Of DocumentFormat.OpenXml.Drawing.Run)()
                    Dim textElement = run.Elements(Of DocumentFormat.OpenXml.Drawing.Text).FirstOrDefault

                    If textElement Is Nothing Then Continue For

                    builder.Append(textElement.Text)
                Next

                Return builder.ToString
            End Get
        End Property

        ''' <summary>
        ''' Lists every run within the shape element, in document order, runs inside the text body
        ''' included. A new list is built on each read.
        ''' </summary>
        Public ReadOnly Property RunTexts As List(Of String)
            Get
                Dim list = New List(Of String)

                ' Unlike Text, this adds one entry for every run, including an empty string for a
                ' run without text, so its count can exceed the number of pieces Text joins. Each
                ' entry is all text under the run.
                For Each run In Source.Descendants(Of DocumentFormat.OpenXml.Drawing.Run)()
                    list.Add(run.InnerText)
                Next

                Return list
            End Get
        End Property

        Public ReadOnly Property IsTextBox As Boolean
            Get
                ' A missing level anywhere along the non-visual properties path gives False, and
                ' so does an absent text box flag.
                If Source.ShapeNonVisualProperties Is Nothing Then
                    Return False
                End If
                If Source.ShapeNonVisualProperties.NonVisualDrawingShapeProperties Is Nothing Then
                    Return False
                End If

                If Source.ShapeNonVisualProperties.NonVisualDrawingShapeProperties.TextBox Is Nothing Then
                    Return False
                End If

                Return Source.ShapeNonVisualProperties.NonVisualDrawingShapeProperties.TextBox.Value
            End Get
        End Property
    End Class

    Public Class ShapeProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Office.Drawing.ShapeProperties)

        ''' <summary>
        ''' Each of these three caches is filled on the first successful read of its property and
        ''' then reused.
        ''' </summary>
        Private _transform2D As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Transform2D
        Private _presetGeometry As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.PresetGeometry
        Private _outLine As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Outline

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office.Drawing.ShapeProperties)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Transform2D As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Transform2D
            Get
                If Source.Transform2D Is Nothing Then
                    Return Nothing
                End If

                If _transform2D Is Nothing Then
                    _transform2D = New Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Transform2D(Document, Source.Transform2D)
                End If

                Return _transform2D
            End Get
        End Property

        Public ReadOnly Property PresetGeometry As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.PresetGeometry
            Get
                ' Preset geometry and outline are looked up as direct children. The first match is
                ' wrapped, and absence yields Nothing without caching.
                If Source.Elements(Of DocumentFormat.OpenXml.Drawing.PresetGeometry)().Count = 0 Then
                    Return Nothing
                End If

                If _presetGeometry Is Nothing Then
                    _presetGeometry = New Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.PresetGeometry(Document, Source.Elements(Of DocumentFormat.OpenXml.Drawing.PresetGeometry).FirstOrDefault)
                End If

                Return _presetGeometry
            End Get
        End Property

        Public ReadOnly Property OutLine As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Outline
            Get
                If Source.Elements(Of DocumentFormat.OpenXml.Drawing.Outline)().Count = 0 Then
                    Return Nothing
                End If

                If _outLine Is Nothing Then
                    _outLine = New Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Outline(Document, Source.Elements(Of DocumentFormat.OpenXml.Drawing.Outline).FirstOrDefault)
                End If

                Return _outLine
            End Get
        End Property
    End Class

    Public Class TextBody
        Inherits Wrapper(Of DocumentFormat.OpenXml.Office.Drawing.TextBody)

        ''' <summary>
        ''' Mirrors the Drawing TextBody but has no joined Text property; Shape.Text builds its
        ''' string from the runs instead.
        ''' </summary>
        Private _bodyProperties As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.BodyProperties
        Private _paragraphs As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Paragraphs

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office.Drawing.TextBody)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property BodyProperties As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.BodyProperties
            Get
                ' An absent body properties element gives Nothing. Once built, the wrapper is
                ' reused.
                If Source.BodyProperties Is Nothing Then
                    Return Nothing
                End If

                If _bodyProperties Is Nothing Then
                    _bodyProperties = New Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.BodyProperties(Document, Source.BodyProperties)
                End If

                Return _bodyProperties
            End Get
        End Property

        Public ReadOnly Property Paragraphs As Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Paragraphs
            Get
                ' Nothing when there is no paragraph child. The Paragraphs wrapper is given this
                ' TextBody wrapper itself, not the raw element.
                If Source.Elements(Of DocumentFormat.OpenXml.Drawing.Paragraph)().Count = 0 Then
                    Return Nothing
                End If

                If _paragraphs Is Nothing Then
                    _paragraphs = New Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Paragraphs(Document, Me)
                End If

                Return _paragraphs
            End Get
        End Property
    End Class

End Namespace
