' Wraps one extension entry under a picture reference, exposing its Uri attribute and, when
' present, its Office 2010 image-properties child as a wrapper that is built lazily and cached.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class BlipExtension
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.BlipExtension)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.BlipExtension)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property Uri As String
            Get
                ' Nothing means the uri attribute is absent.
                If Source.Uri Is Nothing Then
                    Return Nothing
                End If
                Return Source.Uri.Value
            End Get
        End Property
        Private _imageProperties As PowerPoint2016Wrapper.A14.ImageProperties
        Public ReadOnly Property ImageProperties As PowerPoint2016Wrapper.A14.ImageProperties
            Get
                ' Presence is rechecked on each call before the cache is consulted. Only the first
                ' ImageProperties child is wrapped, once, and the same wrapper is returned
                ' afterwards.
                If Source.Elements(Of global.DocumentFormat.OpenXml.Office2010.Drawing.ImageProperties).Count = 0 Then
                    Return Nothing
                End If
                If _imageProperties Is Nothing Then
                    _imageProperties = New PowerPoint2016Wrapper.A14.ImageProperties(Document, Source.Elements(Of global.DocumentFormat.OpenXml.Office2010.Drawing.ImageProperties).FirstOrDefault)
                End If
                Return _imageProperties
            End Get
        End Property
    End Class
End Namespace
