' Wraps a presentation-level picture fill, giving access to its image reference, its source
' cropping rectangle and its rotate-with-shape flag. The image wrapper is built eagerly in the
' constructor, while the cropping rectangle is wrapped lazily on its first read.
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing

Namespace PowerPoint2016Wrapper.Presentation
    Public Class BlipFill
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.BlipFill)
        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.BlipFill)
            MyBase.New(document, source)

            If source.Blip IsNot Nothing Then
                _blip = New Drawing.Blip(document, source.Blip)
            End If
        End Sub

        Private ReadOnly _blip As Drawing.Blip
        Public ReadOnly Property Blip As Drawing.Blip
            Get
                Return _blip
            End Get
        End Property

        Private _sourceRectangle As Drawing.SourceRectangle
        Public ReadOnly Property SourceRectangle As Drawing.SourceRectangle
            Get
                ' The underlying element is checked on every read, so Nothing comes back whenever
                ' the rectangle is absent; once built, the same wrapper is reused for later reads.
                If Source.SourceRectangle Is Nothing Then
                    Return Nothing
                Else
                    If _sourceRectangle Is Nothing Then
                        _sourceRectangle = New Drawing.SourceRectangle(Document, Source.SourceRectangle)
                    End If
                    Return _sourceRectangle
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returned as the raw SDK attribute value, which is Nothing when the attribute is not set.
        ''' </summary>
        Public ReadOnly Property RotateWithShape As DocumentFormat.OpenXml.BooleanValue
            Get
                Return Source.RotateWithShape
            End Get
        End Property
    End Class
End Namespace
