' Wraps an Open XML presentation Position element and returns its X and Y attributes as plain Long
' values, turning an absent attribute into -1 instead of Nothing.
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
    Public Class Position
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.Position)

        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.Position)
            MyBase.New(document, source)

        End Sub

        Public ReadOnly Property X As Long
            Get
                ' -1 marks a missing attribute, so callers must read -1 as "not set" rather than
                ' as a coordinate.
                If Source.X Is Nothing Then
                    Return -1
                End If

                Return Source.X.Value
            End Get
        End Property

        Public ReadOnly Property Y As Long
            Get
                If Source.Y Is Nothing Then
                    Return -1
                End If

                Return Source.Y.Value
            End Get
        End Property

    End Class
End Namespace
