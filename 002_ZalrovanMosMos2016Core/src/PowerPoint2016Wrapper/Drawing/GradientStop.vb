' Wraps one gradient stop and copies its scheme color and position when it is constructed, so
' later edits to the element are not seen through this object.
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Table = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Table

Namespace PowerPoint2016Wrapper.Drawing
    Public Class GradientStop
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.GradientStop)

        Private ReadOnly _schemeColor As SchemeColor
        Private ReadOnly _position As Int32

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.GradientStop)
            MyBase.New(document, source)

            ' Without a scheme color child the property stays Nothing; stops that use another
            ' color kind give Nothing here as well.
            If source.SchemeColor IsNot Nothing Then _schemeColor = New SchemeColor(document, source.SchemeColor)
            ' When the position attribute is missing, the value stays at the Integer default of 0,
            ' which reads the same as a stop placed at the very start.
            If source.Position IsNot Nothing Then _position = source.Position.Value
        End Sub

        Public ReadOnly Property SchemeColor As SchemeColor
            Get
                Return _schemeColor
            End Get
        End Property

        Public ReadOnly Property Position As Integer
            Get
                Return _position
            End Get
        End Property
    End Class
End Namespace
