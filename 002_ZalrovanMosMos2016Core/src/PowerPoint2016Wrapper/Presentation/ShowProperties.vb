' Wraps p:showPr and exposes two optional children, the pen color and the extension list, as
' wrappers. Each property first checks whether its element is present and returns Nothing when it
' is not; otherwise it wraps the first such child once and reuses that wrapper on later reads.
Imports System.Linq
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    Public Class ShowProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.ShowProperties)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Presentation.ShowProperties)
            MyBase.New(document, source)
        End Sub

        Private _penColor As PenColor
        Public ReadOnly Property PenColor As PenColor
            Get
                ' Presence is checked on every read before the cache, so removing the element
                ' makes this return Nothing even after a wrapper was cached.
                If Source.Elements(Of DocumentFormat.OpenXml.Presentation.PenColor).Count = 0 Then
                    Return Nothing
                Else
                    If _penColor Is Nothing Then
                        _penColor = New PenColor(Document, Source.Elements(Of DocumentFormat.OpenXml.Presentation.PenColor).FirstOrDefault)
                    End If
                    Return _penColor
                End If
            End Get
        End Property

        Private _showPropertiesExtensionList As ShowPropertiesExtensionList
        Public ReadOnly Property ShowPropertiesExtensionList As ShowPropertiesExtensionList
            Get
                If Source.Elements(Of DocumentFormat.OpenXml.Presentation.ShowPropertiesExtensionList).Count = 0 Then
                    Return Nothing
                Else
                    ' Built on first read only; later reads return the same instance.
                    If _showPropertiesExtensionList Is Nothing Then
                        _showPropertiesExtensionList = New ShowPropertiesExtensionList(Document, Source.Elements(Of DocumentFormat.OpenXml.Presentation.ShowPropertiesExtensionList).FirstOrDefault)
                    End If
                    Return _showPropertiesExtensionList
                End If
            End Get
        End Property
    End Class
End Namespace
