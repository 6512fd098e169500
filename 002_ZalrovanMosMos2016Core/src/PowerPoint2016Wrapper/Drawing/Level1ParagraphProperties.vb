' Wraps first-level paragraph properties and, at construction, wraps the first bullet-font and
' first character-bullet children if they exist.
Imports DocumentFormat.OpenXml.Packaging
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Charts
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Diagram
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.OpenXml
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Presentation
Imports Table = Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing.Table

Namespace PowerPoint2016Wrapper.Drawing
    Public Class Level1ParagraphProperties
        Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.Level1ParagraphProperties)

        Private ReadOnly _bulletFont As BulletFont
        Private ReadOnly _characterBullet As CharacterBullet

        Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.Level1ParagraphProperties)
            MyBase.New(document, source)

            ' Only the first bullet font child is used; with none, BulletFont stays Nothing, and
            ' changes made to the element later are not picked up.
            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont).Count Then _bulletFont = New BulletFont(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.BulletFont)().FirstOrDefault)
            ' Same for the character bullet: the first one is taken once at construction, and
            ' Nothing is returned when it is absent.
            If 0 < source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet).Count Then _characterBullet = New CharacterBullet(document, source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet)().FirstOrDefault)
        End Sub

        Public ReadOnly Property BulletFont As BulletFont
            Get
                Return _bulletFont
            End Get
        End Property

        Public ReadOnly Property CharacterBullet As CharacterBullet
            Get
                Return _characterBullet
            End Get
        End Property
    End Class
End Namespace
