Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Table = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Table

Namespace PowerPoint2016Wrapper.Drawing
    ''' <summary>
    ''' Width is in EMUs, at 914400 per inch, so 1828800 is two inches. An absent width reads as 0.
    ''' </summary>
    Public Class GridColumn
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.GridColumn)

        ''' <summary>
        ''' Keeps no state of its own. Every read goes back to the wrapped element, so a width
        ''' changed in the XML after construction shows up on the next read.
        ''' </summary>
        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.GridColumn)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Width As Int64
            Get
                ' The 0L literal keeps both branches Int64. A result of 0 cannot tell a missing
                ' width from an explicit zero.
                Return If(Source.Width Is Nothing, 0L, Source.Width.Value)
            End Get
        End Property
    End Class
End Namespace
