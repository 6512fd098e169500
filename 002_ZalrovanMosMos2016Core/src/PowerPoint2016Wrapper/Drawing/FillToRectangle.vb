' Exposes the left and top values of a fill-to rectangle as Integers, read on each call.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class FillToRectangle
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.FillToRectangle)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.FillToRectangle)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property Left As Integer
            Get
                ' An absent left value reads as 0.
                If Source.Left Is Nothing Then
                    Return 0
                End If
                Return Source.Left.Value
            End Get
        End Property
        Public ReadOnly Property Top As Integer
            Get
                ' An absent top value also reads as 0, so an absent value and an explicit zero
                ' look the same.
                If Source.Top Is Nothing Then
                    Return 0
                End If
                Return Source.Top.Value
            End Get
        End Property
    End Class
End Namespace
