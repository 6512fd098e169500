' Exposes the width and height of an extents element as Long values, reading the wrapped element
' on each call.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class Extents
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.Extents)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.Extents)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property Cx As Long
            Get
                ' An absent Cx or Cy reads as 0, which means a zero-size extent in that dimension.
                If Source.Cx Is Nothing Then
                    Return 0
                End If
                Return Source.Cx.Value
            End Get
        End Property
        Public ReadOnly Property Cy As Long
            Get
                ' Cy is checked separately from Cx, so one dimension can be 0 while the other is
                ' set.
                If Source.Cy Is Nothing Then
                    Return 0
                End If
                Return Source.Cy.Value
            End Get
        End Property
    End Class
End Namespace
