' Exposes the width and height of a group's child extents element as Long values, read from the
' wrapped element on each call.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class ChildExtents
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.ChildExtents)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.ChildExtents)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property Cx As Long
            Get
                ' Absent attributes read as 0, the same as an explicit zero size.
                If Source.Cx Is Nothing Then
                    Return 0
                End If
                Return Source.Cx.Value
            End Get
        End Property
        Public ReadOnly Property Cy As Long
            Get
                If Source.Cy Is Nothing Then
                    Return 0
                End If
                Return Source.Cy.Value
            End Get
        End Property
    End Class
End Namespace
