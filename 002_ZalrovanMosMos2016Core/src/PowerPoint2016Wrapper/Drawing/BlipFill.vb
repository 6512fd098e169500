' Wraps a picture fill, building the picture reference and tile wrappers once in the constructor
' so the properties just return them.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class BlipFill
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.BlipFill)
        Private ReadOnly _blip As Blip
        Private ReadOnly _tile As Tile
        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.BlipFill)
            MyBase.New(document, source)
            ' Both children are optional. When one is missing, its property returns Nothing for
            ' the object's lifetime.
            If source.Blip IsNot Nothing Then
                _blip = New Blip(document, source.Blip)
            End If
            ' Only the first Tile child is used.
            Dim tile1 = source.Elements(Of global.DocumentFormat.OpenXml.Drawing.Tile).FirstOrDefault
            If tile1 IsNot Nothing Then
                _tile = New Tile(document, tile1)
            End If
        End Sub
        Public ReadOnly Property Blip As Blip
            Get
                Return _blip
            End Get
        End Property
        Public ReadOnly Property Tile As Tile
            Get
                Return _tile
            End Get
        End Property
    End Class
End Namespace
