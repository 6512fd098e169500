' Wraps one extension entry of the show properties extension list and exposes its PowerPoint 2010
' laser color element. The laser color wrapper is built from the first such child on first read
' and then cached; when the element is absent the property returns Nothing.
Imports System.Linq
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    Public Class ShowPropertiesExtension
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.ShowPropertiesExtension)

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Presentation.ShowPropertiesExtension)
            MyBase.New(document, source)
        End Sub

        Private _laserColor As P14.LaserColor
        Public ReadOnly Property LaserColor As P14.LaserColor
            Get
                If Source.Elements(Of DocumentFormat.OpenXml.Office2010.PowerPoint.LaserColor).Count = 0 Then
                    Return Nothing
                Else
                    If _laserColor Is Nothing Then
                        _laserColor = New P14.LaserColor(Document, Source.Elements(Of DocumentFormat.OpenXml.Office2010.PowerPoint.LaserColor).FirstOrDefault)
                    End If
                    Return _laserColor
                End If
            End Get
        End Property
    End Class
End Namespace
