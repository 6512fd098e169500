' Wraps a p:graphicEl animation target and exposes its diagram child as a Drawing.Diagram wrapper.
' The constructor builds that wrapper at once when a diagram is present, and the property builds
' it on first read otherwise, so repeated reads return the same instance.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    Public Class GraphicElement
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.GraphicElement)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Presentation.GraphicElement)
            MyBase.New(document, source)

            If (source.Diagram IsNot Nothing) Then
                _diagram = New Drawing.Diagram(document, source.Diagram)
            End If
        End Sub

        Private _diagram As Drawing.Diagram
        Public ReadOnly Property Diagram As Drawing.Diagram
            Get
                ' Presence is checked before the cache, so a diagram removed from the element
                ' yields Nothing.
                If Source.Diagram Is Nothing Then
                    Return Nothing
                Else
                    If _diagram Is Nothing Then
                        _diagram = New Drawing.Diagram(Document, Source.Diagram)
                    End If
                    Return _diagram
                End If
            End Get
        End Property
    End Class
End Namespace
