' Wraps a duotone effect, exposing its scheme-colour and preset-colour children as wrappers that
' are built on first access and cached.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class Duotone
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.Duotone)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.Duotone)
            MyBase.New(document, source)
        End Sub
        Private _schemeColor As SchemeColor
        Public ReadOnly Property SchemeColor As SchemeColor
            Get
                ' Only the first SchemeColor child is wrapped. Count enumerates the children on
                ' each call, and Nothing is returned, uncached, when there is none.
                If Source.Elements(Of global.DocumentFormat.OpenXml.Drawing.SchemeColor).Count = 0 Then
                    Return Nothing
                End If
                If _schemeColor Is Nothing Then
                    _schemeColor = New SchemeColor(Document, Source.Elements(Of global.DocumentFormat.OpenXml.Drawing.SchemeColor).FirstOrDefault)
                End If
                Return _schemeColor
            End Get
        End Property
        Private _presetColor As PresetColor
        Public ReadOnly Property PresetColor As PresetColor
            Get
                ' Looked up independently of SchemeColor, so both, either or neither property may
                ' return a wrapper for the same duotone.
                If Source.Elements(Of global.DocumentFormat.OpenXml.Drawing.PresetColor).Count = 0 Then
                    Return Nothing
                End If
                If _presetColor Is Nothing Then
                    _presetColor = New PresetColor(Document, Source.Elements(Of global.DocumentFormat.OpenXml.Drawing.PresetColor).FirstOrDefault)
                End If
                Return _presetColor
            End Get
        End Property
    End Class
End Namespace
