' Reads a linear gradient's angle and scaled flag directly from the element on each access, with 0
' and False as defaults when they are missing.
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Table = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Table

Namespace PowerPoint2016Wrapper.Drawing
    Public Class LinearGradientFill
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.LinearGradientFill)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.LinearGradientFill)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property Angle As Integer
            Get
                ' The OOXML angle is in 60000ths of a degree, so 5400000 means 90 degrees; the raw
                ' value is returned without conversion.
                Return If(Source.Angle Is Nothing, 0, Source.Angle.Value)
            End Get
        End Property

        Public ReadOnly Property Scaled As Boolean
            Get
                ' A missing scaled attribute reads as False.
                Return If(Source.Scaled Is Nothing, False, Source.Scaled.Value)
            End Get
        End Property
    End Class
End Namespace
