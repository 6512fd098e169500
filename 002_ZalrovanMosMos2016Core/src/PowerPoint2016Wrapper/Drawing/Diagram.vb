' Snapshots a diagram element's id and build step into fields at construction and exposes them as
' read-only properties.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class Diagram
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Diagram)
        Private _id As String
        Private _buildStep As Global.DocumentFormat.OpenXml.Drawing.DiagramBuildStepValues
        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Diagram)
            MyBase.New(document, source)
            ' An absent id leaves the field Nothing.
            If source.Id IsNot Nothing Then
                _id = source.Id.Value
            End If
            ' An absent build step leaves the field at the enum type's default value, which looks
            ' the same as that value being set explicitly.
            If source.BuildStep IsNot Nothing Then
                _buildStep = source.BuildStep.Value
            End If
        End Sub
        Public ReadOnly Property Id As String
            Get
                Return _id
            End Get
        End Property
        Public ReadOnly Property BuildStep As Global.DocumentFormat.OpenXml.Drawing.DiagramBuildStepValues
            Get
                Return _buildStep
            End Get
        End Property
    End Class
End Namespace
