' Copies a diagram color category's type and priority attributes into read-only fields at
' construction, so later edits to the element are not reflected.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Diagram
Public Class ColorTransformCategory
    Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Diagrams.ColorTransformCategory)

    Private ReadOnly _type As String
    Private ReadOnly _priority As UInteger

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagrams.ColorTransformCategory)
        MyBase.New(document, source)
        If source.Type IsNot Nothing Then
            _type = source.Type.Value
        End If
        ' A missing priority leaves the UInteger at 0, which reads the same as an explicit
        ' priority of 0; a missing type leaves Nothing.
        If source.Priority IsNot Nothing Then
            _priority = source.Priority.Value
        End If
    End Sub

    Public ReadOnly Property Type As String
        Get
            Return _type
        End Get
    End Property

    Public ReadOnly Property Priority As UInteger
        Get
            Return _priority
        End Get
    End Property
End Class
End Namespace
