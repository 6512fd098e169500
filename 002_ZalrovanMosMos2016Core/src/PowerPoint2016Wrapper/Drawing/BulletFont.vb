' Copies the typeface, PANOSE string, pitch family and character set of a bullet font element into
' fields when constructed. Later changes to the element are therefore not seen by the properties.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    Public Class BulletFont
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.BulletFont)
        Private ReadOnly _typeface As String
        Private ReadOnly _panose As String
        ''' <summary>
        ''' Absent attributes leave these two at 0 and the two string fields at Nothing, so zero and
        ''' Nothing mean "not set".
        ''' </summary>
        Private ReadOnly _pitchFamily As Sbyte
        Private ReadOnly _characterSet As Sbyte
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.BulletFont)
            MyBase.New(document, source)
            ' Each attribute is checked separately, so any subset of them may be present.
            If source.Typeface IsNot Nothing Then
                _typeface = source.Typeface.Value
            End If
            If source.Panose IsNot Nothing Then
                _panose = source.Panose.Value
            End If
            If source.PitchFamily IsNot Nothing Then
                _pitchFamily = source.PitchFamily.Value
            End If
            If source.CharacterSet IsNot Nothing Then
                _characterSet = source.CharacterSet.Value
            End If
        End Sub
        Public ReadOnly Property Typeface As String
            Get
                Return _typeface
            End Get
        End Property
        Public ReadOnly Property Panose As String
            Get
                Return _panose
            End Get
        End Property
        Public ReadOnly Property PitchFamily As Sbyte
            Get
                Return _pitchFamily
            End Get
        End Property
        Public ReadOnly Property CharacterSet As Sbyte
            Get
                Return _characterSet
            End Get
        End Property
    End Class
End Namespace
