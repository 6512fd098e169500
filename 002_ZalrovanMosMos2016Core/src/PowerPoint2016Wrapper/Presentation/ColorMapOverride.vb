' Wraps a slide-level color map override and exposes its override mapping as a drawing-layer
' wrapper that is built on first read and then cached.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing

Namespace PowerPoint2016Wrapper.Presentation
    Public Class ColorMapOverride
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.ColorMapOverride)
        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.ColorMapOverride)
            MyBase.New(document, source)
        End Sub

        Private _overrideColorMapping As Drawing.OverrideColorMapping
        Public ReadOnly Property OverrideColorMapping As Drawing.OverrideColorMapping
            Get
                ' The element is checked on every read, so Nothing is returned whenever the
                ' override mapping is absent, even after a wrapper has been cached.
                If Source.OverrideColorMapping Is Nothing Then
                    Return Nothing
                End If
                If _overrideColorMapping Is Nothing Then
                    _overrideColorMapping = New Drawing.OverrideColorMapping(Document, Source.OverrideColorMapping)
                End If
                Return _overrideColorMapping
            End Get
        End Property

    End Class
End Namespace
