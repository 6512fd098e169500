' Wraps a hue modulation element and copies its value when constructed, reading 0 when the
' attribute is missing.
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Table = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Table

Namespace PowerPoint2016Wrapper.Drawing
    Public Class HueModulation
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.HueModulation)

        Private ReadOnly _value As Integer

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.HueModulation)
            MyBase.New(document, source)

            ' A missing Val leaves _value at the Integer default, so "absent" and an explicit 0
            ' cannot be told apart through Value.
            If source.Val IsNot Nothing Then _value = source.Val.Value
        End Sub

        Public ReadOnly Property Value As Integer
            Get
                Return _value
            End Get
        End Property
    End Class
End Namespace
