' Exposes the LastColor and Val attributes of a system colour element as the raw SDK attribute
' objects, with no fallbacks.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class SystemColor
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.SystemColor)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.SystemColor)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property LastColor As DocumentFormat.OpenXml.HexBinaryValue
            Get
                ' Both getters pass the attribute object through unchanged, so either may be
                ' Nothing when absent and callers read Value themselves.
                Return Source.LastColor
            End Get
        End Property
        Public ReadOnly Property Val As DocumentFormat.OpenXml.EnumValue(Of DocumentFormat.OpenXml.Drawing.SystemColorValues)
            Get
                Return Source.Val
            End Get
        End Property
    End Class
End Namespace
