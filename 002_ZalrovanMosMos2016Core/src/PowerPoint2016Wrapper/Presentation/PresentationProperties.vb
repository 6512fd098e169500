' Wraps the presentation properties element and hands out a wrapper for its show properties child,
' created on first access and reused.
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
    Public Class PresentationProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.PresentationProperties)


        Private _showProperties As ShowProperties

        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.PresentationProperties)
            MyBase.New(document, source)
        End Sub

        Public ReadOnly Property ShowProperties As ShowProperties
            Get
                ' Checked before the cache, so a removed child yields Nothing even after a wrapper
                ' was built; a present child returns the first wrapper made.
                If Source.ShowProperties Is Nothing Then
                    Return Nothing
                End If

                If _showProperties Is Nothing Then
                    _showProperties = New ShowProperties(Me.Document, Me.Source.ShowProperties)
                End If

                Return _showProperties
            End Get
        End Property

    End Class
End Namespace
