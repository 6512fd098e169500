' Wraps a pen color and exposes its hex RGB color as a wrapper that is created on first access and
' then reused.
Imports DocumentFormat.OpenXml.Packaging

Imports P = DocumentFormat.OpenXml.Presentation
Imports D = DocumentFormat.OpenXml.Drawing
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing


Namespace PowerPoint2016Wrapper.Presentation
    Public Class PenColor
        Inherits Wrapper(Of P.PenColor)

        Private _srgbColor As RgbColorModelHex

        Public Sub New(document As PresentationDocument, source As P.PenColor)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property SrgbColor As RgbColorModelHex
            Get
                ' Nothing when the pen color holds no hex RGB color; nothing is cached in that
                ' case.
                If Source.RgbColorModelHex Is Nothing Then
                    Return Nothing
                End If

                If _srgbColor Is Nothing Then
                    _srgbColor = New RgbColorModelHex(Document, Source.RgbColorModelHex)
                End If

                Return _srgbColor
            End Get
        End Property
    End Class
End Namespace
