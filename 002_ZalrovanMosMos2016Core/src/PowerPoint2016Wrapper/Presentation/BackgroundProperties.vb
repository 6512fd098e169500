' Wraps a slide background's properties element and exposes its gradient fill and picture fill as
' drawing-layer wrappers. Both wrappers are built once in the constructor from the first matching
' child. They therefore reflect the element as it was at construction time. Either property is
' Nothing when that kind of fill is absent.
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    Public Class BackgroundProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.BackgroundProperties)
        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.BackgroundProperties)
            MyBase.New(document, source)
            ' Only the first gradient fill child is wrapped, and any further gradient fills are
            ' ignored; the picture fill below follows the same first-match rule.
            If source.Elements(Of DocumentFormat.OpenXml.Drawing.GradientFill).Count > 0 Then
                _gradientFill = New Drawing.GradientFill(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.GradientFill).FirstOrDefault)
            End If
            If source.Elements(Of DocumentFormat.OpenXml.Drawing.BlipFill).Count > 0 Then
                _blipFill = New Drawing.BlipFill(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.BlipFill).FirstOrDefault)
            End If

        End Sub

        Private ReadOnly _gradientFill As Drawing.GradientFill
        Public ReadOnly Property GradientFill As Drawing.GradientFill
            Get
                Return _gradientFill
            End Get
        End Property

        Private ReadOnly _blipFill As Drawing.BlipFill
        Public ReadOnly Property BlipFill As Drawing.BlipFill
            Get
                Return _blipFill
            End Get
        End Property

    End Class

End Namespace
