' Captures the bullet character of a character bullet element once, at construction, and returns
' that copy.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class CharacterBullet
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.CharacterBullet)
        Private ReadOnly _char As String
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.CharacterBullet)
            MyBase.New(document, source)
            ' When the char attribute is absent, the field stays Nothing.
            If source.Char IsNot Nothing Then
                _char = source.Char.Value
            End If
        End Sub
        Public ReadOnly Property [Char] As String
            Get
                Return _char
            End Get
        End Property
    End Class
End Namespace
