Imports DocumentFormat.OpenXml.Presentation
Imports Zalrovan.Mos.Mos2016.Core.PowerPoint2016Wrapper.Drawing
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Presentation
    ''' <summary>
    ''' Read-only view of the body text style, one slot per outline level (1 to 9).
    ''' </summary>
    Public Class BodyStyle
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.BodyStyle)
        ''' <summary>
        ''' Turns an Open XML body style into nine optional per-level wrappers, all built in this
        ''' constructor and each given the same PresentationDocument. Each level child of the source
        ''' is tested and, when present, wrapped. The matching ReadOnly field is the only place the
        ''' wrapper is kept, and the public properties just hand it back. Nothing wraps a level
        ''' again after construction, so a level child added to or replaced in the source element
        ''' later is not seen through this object; build a new BodyStyle after editing the style.
        ''' The level number in each name is one above the paragraph outline level it styles.
        ''' </summary>
        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.BodyStyle)
            MyBase.New(document, source)
            ' Every level is wrapped once, here, and the fields are ReadOnly. A level missing from
            ' the style stays Nothing, so callers must null-check each level before reading it.
            If source.Level1ParagraphProperties IsNot Nothing Then
                _level1ParagraphProperties = New Level1ParagraphProperties(document, source.Level1ParagraphProperties)
            End If

            If source.Level1ParagraphProperties IsNot Nothing Then
                _level1ParagraphProperties = New Level1ParagraphProperties(document, source.Level1ParagraphProperties)
            End If

            ' Each level is checked on its own. A style that defines only levels 1 and 3 therefore
            ' leaves level 2 as Nothing between two wrapped levels. Such gaps are normal, and no
            ' level is filled in from a neighbouring level.
            If source.Level2ParagraphProperties IsNot Nothing Then
                _level2ParagraphProperties = New Level2ParagraphProperties(document, source.Level2ParagraphProperties)
            End If

            If source.Level3ParagraphProperties IsNot Nothing Then
                _level3ParagraphProperties = New Level3ParagraphProperties(document, source.Level3ParagraphProperties)
            End If

            If source.Level4ParagraphProperties IsNot Nothing Then
                _level4ParagraphProperties = New Level4ParagraphProperties(document, source.Level4ParagraphProperties)
            End If

            If source.Level5ParagraphProperties IsNot Nothing Then
                _level5ParagraphProperties = New Level5ParagraphProperties(document, source.Level5ParagraphProperties)
            End If

            If source.Level6ParagraphProperties IsNot Nothing Then
                _level6ParagraphProperties = New Level6ParagraphProperties(document, source.Level6ParagraphProperties)
            End If

            If source.Level7ParagraphProperties IsNot Nothing Then
                _level7ParagraphProperties = New Level7ParagraphProperties(document, source.Level7ParagraphProperties)
            End If

            If source.Level8ParagraphProperties IsNot Nothing Then
                _level8ParagraphProperties = New Level8ParagraphProperties(document, source.Level8ParagraphProperties)
            End If

            If source.Level9ParagraphProperties IsNot Nothing Then
                _level9ParagraphProperties = New Level9ParagraphProperties(document, source.Level9ParagraphProperties)
            End If
        End Sub

        ''' <summary>
        ''' Assigned only in the constructor. It stays Nothing when the source style has no level 1
        ''' paragraph properties.
        ''' </summary>
        Private ReadOnly _level1ParagraphProperties As Level1ParagraphProperties
        ''' <summary>
        ''' Paragraphs at level 0 (the top outline level) take their defaults from this entry.
        ''' </summary>
        Public ReadOnly Property Level1ParagraphProperties As Level1ParagraphProperties
            Get
                Return _level1ParagraphProperties
            End Get
        End Property

        Private ReadOnly _level2ParagraphProperties As Level2ParagraphProperties
        ''' <summary>
        ''' Returns the wrapper made at construction, or Nothing. By the one-above rule, a paragraph
        ''' with outline level 1 takes its defaults from this entry.
        ''' </summary>
        Public ReadOnly Property Level2ParagraphProperties As Level2ParagraphProperties
            Get
                Return _level2ParagraphProperties
            End Get
        End Property

        Private ReadOnly _level3ParagraphProperties As Level3ParagraphProperties
        Public ReadOnly Property Level3ParagraphProperties As Level3ParagraphProperties
            Get
                Return _level3ParagraphProperties
            End Get
        End Property

        Private ReadOnly _level4ParagraphProperties As Level4ParagraphProperties
        ''' <summary>
        ''' A paragraph whose level attribute is 3 is styled by this fourth entry, not the third.
        ''' </summary>
        Public ReadOnly Property Level4ParagraphProperties As Level4ParagraphProperties
            Get
                Return _level4ParagraphProperties
            End Get
        End Property

        Private ReadOnly _level5ParagraphProperties As Level5ParagraphProperties
        Public ReadOnly Property Level5ParagraphProperties As Level5ParagraphProperties
            Get
                Return _level5ParagraphProperties
            End Get
        End Property

        Private ReadOnly _level6ParagraphProperties As Level6ParagraphProperties
        Public ReadOnly Property Level6ParagraphProperties As Level6ParagraphProperties
            Get
                Return _level6ParagraphProperties
            End Get
        End Property

        Private ReadOnly _level7ParagraphProperties As Level7ParagraphProperties
        ''' <summary>
        ''' Returns the same instance on every call, so two reads from one BodyStyle compare equal
        ''' by reference.
        ''' </summary>
        Public ReadOnly Property Level7ParagraphProperties As Level7ParagraphProperties
            Get
                Return _level7ParagraphProperties
            End Get
        End Property

        Private ReadOnly _level8ParagraphProperties As Level8ParagraphProperties
        Public ReadOnly Property Level8ParagraphProperties As Level8ParagraphProperties
            Get
                Return _level8ParagraphProperties
            End Get
        End Property

        ''' <summary>
        ''' Like the other level fields, this is set once in the constructor and never reassigned.
        ''' It is Nothing if the style omits the ninth level.
        ''' </summary>
        Private ReadOnly _level9ParagraphProperties As Level9ParagraphProperties
        ''' <summary>
        ''' Deepest level; paragraphs at level 8 take their defaults from here.
        ''' </summary>
        Public ReadOnly Property Level9ParagraphProperties As Level9ParagraphProperties
            Get
                Return _level9ParagraphProperties
            End Get
        End Property

    End Class
End Namespace
