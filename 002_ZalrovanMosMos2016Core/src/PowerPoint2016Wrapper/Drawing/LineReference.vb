' Wraps a line style reference, giving its index (0 when missing) and a lazily built scheme color
' wrapper.
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Table = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Table

Namespace PowerPoint2016Wrapper.Drawing
    Public Class LineReference
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.LineReference)

        Private _schemeColor As SchemeColor

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.LineReference)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Index As UInt32
            Get
                ' A missing index attribute reads as 0, so callers cannot tell it apart from an
                ' explicit 0.
                Return If(Source.Index Is Nothing, 0UI, Source.Index.Value)
            End Get
        End Property

        Public ReadOnly Property SchemeColor As SchemeColor
            Get
                ' The presence check comes before the cache, so a scheme color removed from the
                ' element returns Nothing; otherwise the wrapper is built once and reused.
                If Source.SchemeColor Is Nothing Then Return Nothing

                If _schemeColor Is Nothing Then _schemeColor = New SchemeColor(Me.Document, Source.SchemeColor)
                Return _schemeColor
            End Get
        End Property
    End Class
End Namespace
