' Read-only wrappers over Office 2010 drawing image-effect elements, chained so that
' ImageProperties leads to ImageLayer, ImageLayer to ImageEffect, and ImageEffect to
' BrightnessContrast and ArtisticLineDrawing. Each child wrapper is built on first access from the
' matching child of the wrapped element and kept in a private field, so later reads return the
' same instance. Every chained getter checks the underlying child on each call before it looks at
' the cache, and returns Nothing when that child is absent. Numeric attributes that are missing
' read as 0 rather than Nothing.
Imports DocumentFormat.OpenXml.Office2010.Drawing
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.A14

    Public Class ArtisticLineDrawing
        Inherits Wrapper(Of DocumentFormat.OpenXml.Office2010.Drawing.ArtisticLineDrawing)

        Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office2010.Drawing.ArtisticLineDrawing)
            MyBase.New(document, source)
        End Sub

        ''' <summary>
        ''' A missing pencilSize attribute reads as 0, so a caller cannot tell an absent attribute
        ''' from an explicit 0.
        ''' </summary>
        Public ReadOnly Property PencilSize As Integer
            Get
                Return If(Source.PencilSize Is Nothing, 0, Source.PencilSize.Value)
            End Get
        End Property

        ''' <summary>
        ''' Same fallback as PencilSize: an element without a transparancy attribute gives 0.
        ''' </summary>
        Public ReadOnly Property Transparancy As Integer
            Get
                Return If(Source.Transparancy Is Nothing, 0, Source.Transparancy.Value)
            End Get
        End Property

    End Class

    Public Class BrightnessContrast
        Inherits Wrapper(Of DocumentFormat.OpenXml.Office2010.Drawing.BrightnessContrast)

        Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office2010.Drawing.BrightnessContrast)
            MyBase.New(document, source)
        End Sub

        ''' <summary>
        ''' Bright and Contrast each fall back to 0 on their own, so an element that carries only a
        ''' contrast value reports Bright = 0.
        ''' </summary>
        Public ReadOnly Property Bright As Integer
            Get
                Return If(Source.Bright Is Nothing, 0, Source.Bright.Value)
            End Get
        End Property

        Public ReadOnly Property Contrast As Integer
            Get
                Return If(Source.Contrast Is Nothing, 0, Source.Contrast.Value)
            End Get
        End Property

    End Class

    Public Class ImageEffect
        Inherits Wrapper(Of DocumentFormat.OpenXml.Office2010.Drawing.ImageEffect)

        Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office2010.Drawing.ImageEffect)
            MyBase.New(document, source)
        End Sub

        Private _brightnessContrast As BrightnessContrast

        ''' <summary>
        ''' The source is checked before the cache. If the child element is later removed, this
        ''' returns Nothing even though a wrapper is still cached. If the child is replaced, the
        ''' first cached wrapper is still returned.
        ''' </summary>
        Public ReadOnly Property BrightnessContrast As BrightnessContrast
            Get
                If Source.BrightnessContrast Is Nothing Then
                    Return Nothing
                Else
                    If _brightnessContrast Is Nothing Then
                        _brightnessContrast = New BrightnessContrast(Document, Source.BrightnessContrast)
                    End If
                    Return _brightnessContrast
                End If
            End Get
        End Property

        Private _artisticLineDrawing As ArtisticLineDrawing

        Public ReadOnly Property ArtisticLineDrawing As ArtisticLineDrawing
            Get
                If Source.ArtisticLineDrawing Is Nothing Then
                    Return Nothing
                Else
                    If _artisticLineDrawing Is Nothing Then
                        _artisticLineDrawing = New ArtisticLineDrawing(Document, Source.ArtisticLineDrawing)
                    End If
                    Return _artisticLineDrawing
                End If
            End Get
        End Property

    End Class

    Public Class ImageLayer
        Inherits Wrapper(Of DocumentFormat.OpenXml.Office2010.Drawing.ImageLayer)

        Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office2010.Drawing.ImageLayer)
            MyBase.New(document, source)
        End Sub

        Private _imageEffect As ImageEffect

        ''' <summary>
        ''' Presence is tested by counting every ImageEffect child, but only the first one is
        ''' wrapped. With two effects present, the second can never be reached through this
        ''' property.
        ''' </summary>
        Public ReadOnly Property ImageEffect As ImageEffect
            Get
                If Source.Elements(Of DocumentFormat.OpenXml.Office2010.Drawing.ImageEffect)().Count = 0 Then
                    Return Nothing
                Else
                    If _imageEffect Is Nothing Then
                        _imageEffect = New ImageEffect(Document, Source.Elements(Of DocumentFormat.OpenXml.Office2010.Drawing.ImageEffect)().FirstOrDefault())
                    End If
                    Return _imageEffect
                End If
            End Get
        End Property

    End Class

    Public Class ImageProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Office2010.Drawing.ImageProperties)

        Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Office2010.Drawing.ImageProperties)
            MyBase.New(document, source)
        End Sub

        Private _imageLayer As ImageLayer

        ''' <summary>
        ''' Entry point into the chain: ImageLayer wraps the layer, and its ImageEffect getter goes
        ''' one level further down, with each level cached on its own.
        ''' </summary>
        Public ReadOnly Property ImageLayer As ImageLayer
            Get
                If Source.ImageLayer Is Nothing Then
                    Return Nothing
                Else
                    If _imageLayer Is Nothing Then
                        _imageLayer = New ImageLayer(Document, Source.ImageLayer)
                    End If
                    Return _imageLayer
                End If
            End Get
        End Property

    End Class

End Namespace
