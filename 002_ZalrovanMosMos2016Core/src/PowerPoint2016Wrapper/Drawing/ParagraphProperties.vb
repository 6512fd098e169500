' Wraps a paragraph's properties element, turning its attributes into plain values and its bullet
' and spacing children into wrapper objects. The bullet font and the auto-numbered bullet are
' wrapped once, in the constructor, from the first matching child. Line spacing and the picture
' bullet are wrapped on first access and then cached. Attribute getters read the source element on
' every call and return a type default when the attribute is absent.
Imports DocumentFormat.OpenXml
Imports System.Linq
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
  ''' <summary>
  ''' The paragraph properties.
  ''' </summary>
  Public Class ParagraphProperties : Inherits Wrapper(Of DocumentFormat.OpenXml.Drawing.ParagraphProperties)
    ''' <summary>
    ''' These are filled on first access. After that, a getter returns the same wrapper instance
    ''' even if the underlying child element has since been replaced.
    ''' </summary>
    Private _lineSpacing As LineSpacing
    Private _pictureBullet As PictureBullet
    Private _bulletFont As BulletFont
    Private _autoNumberedBullet As AutoNumberedBullet

    Public Sub New(document As PresentationDocument, source As DocumentFormat.OpenXml.Drawing.ParagraphProperties)
      MyBase.New(document, source)

      ' Only the first matching child is wrapped. Children added to the source after construction
      ' are not seen by BulletFont.
      Dim firstBulletFont As DocumentFormat.OpenXml.Drawing.BulletFont = source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.BulletFont)()
      If firstBulletFont IsNot Nothing Then
        _bulletFont = New BulletFont(document, firstBulletFont)
      End If

      Dim firstAutoNumberedBullet As DocumentFormat.OpenXml.Drawing.AutoNumberedBullet = source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.AutoNumberedBullet)()
      If firstAutoNumberedBullet IsNot Nothing Then
        _autoNumberedBullet = New AutoNumberedBullet(document, firstAutoNumberedBullet)
      End If

    End Sub

    ''' <summary>
    ''' Alignment
    ''' </summary>
    ''' <returns>TextAlignmentTypeValues</returns>
    Public ReadOnly Property Alignment As DocumentFormat.OpenXml.Drawing.TextAlignmentTypeValues
      Get
        ' A missing alignment yields the enumeration type's default value, not a null.
        If Source.Alignment Is Nothing Then Return Nothing
        Return Source.Alignment.Value
      End Get
    End Property

    ''' <summary>
    ''' Level
    ''' </summary>
    ''' <returns>Integer</returns>
    Public ReadOnly Property Level As Integer
      Get
        ' Return Nothing on an Integer gives 0, so a missing level reads as level 0. Indent and
        ' MarginLeft below behave the same way.
        If Source.Level Is Nothing Then Return Nothing
        Return Source.Level.Value
      End Get
    End Property

    ''' <summary>
    ''' Indent
    ''' </summary>
    ''' <returns>Integer</returns>
    Public ReadOnly Property Indent As Integer
      Get
        If Source.Indent Is Nothing Then Return Nothing
        Return Source.Indent.Value
      End Get
    End Property

    ''' <summary>
    ''' MarginLeft
    ''' </summary>
    ''' <returns>Integer</returns>
    Public ReadOnly Property MarginLeft As Integer
      Get
        If Source.LeftMargin Is Nothing Then Return Nothing
        Return Source.LeftMargin.Value
      End Get
    End Property

    ''' <summary>
    ''' IsNoBullet
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public ReadOnly Property IsNoBullet As Boolean
      Get
        ' True when at least one NoBullet child exists; the other bullet children are not
        ' consulted.
        Return Source.Elements(Of DocumentFormat.OpenXml.Drawing.NoBullet)().Count <> 0
      End Get
    End Property

    ''' <summary>
    ''' CharacterBullet
    ''' </summary>
    ''' <returns>String</returns>
    Public ReadOnly Property CharacterBulletChar As String
      Get
        ' Returns an empty string when there is no character bullet. Otherwise it returns the Char
        ' attribute of the first character bullet.
        If Source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet)().Count = 0 Then Return String.Empty
        Return Source.Elements(Of DocumentFormat.OpenXml.Drawing.CharacterBullet)().FirstOrDefault.Char.Value
      End Get
    End Property

    ''' <summary>
    ''' LineSpacing
    ''' </summary>
    ''' <returns>LineSpacing</returns>
    Public ReadOnly Property LineSpacing As LineSpacing
      Get
        If Source.LineSpacing Is Nothing Then Return Nothing
        If _lineSpacing Is Nothing Then _lineSpacing = New LineSpacing(Document, Source.LineSpacing)
        Return _lineSpacing
      End Get
    End Property

    ''' <summary>
    ''' PictureBullet
    ''' </summary>
    ''' <returns>PictureBullet</returns>
    Public ReadOnly Property PictureBullet As PictureBullet
      Get
        ' GetFirstChild is called again for construction, so the wrapper is built from the same
        ' first PictureBullet child that passed the check.
        If Source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.PictureBullet) Is Nothing Then Return Nothing
        If _pictureBullet Is Nothing Then _pictureBullet = New PictureBullet(Document, Source.GetFirstChild(Of DocumentFormat.OpenXml.Drawing.PictureBullet))
        Return _pictureBullet
      End Get
    End Property

    ''' <summary>
    ''' BulletFont
    ''' </summary>
    ''' <returns>BulletFont</returns>
    Public ReadOnly Property BulletFont As BulletFont
      Get
        ' Returns the instance built in the constructor, or Nothing when the source had no
        ' BulletFont child at that time.
        Return _bulletFont
      End Get
    End Property

    ''' <summary>
    ''' AutoNumberedBullet
    ''' </summary>
    ''' <returns>AutoNumberedBullet</returns>
    Public ReadOnly Property AutoNumberedBullet As AutoNumberedBullet
      Get
        Return _autoNumberedBullet
      End Get
    End Property

  End Class
End Namespace
