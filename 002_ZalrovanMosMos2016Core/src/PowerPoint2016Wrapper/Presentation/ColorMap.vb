' Wraps a presentation color map, which assigns each logical color slot to a theme color index.
' The slots are two backgrounds, two texts, six accents and the two hyperlink states. Every
' property reads its attribute from the wrapped element on each call, so changes to the element
' are seen at once and nothing is cached.
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Presentation

Namespace PowerPoint2016Wrapper.Presentation
    Public Class ColorMap
        Inherits Wrapper(Of DocumentFormat.OpenXml.Presentation.ColorMap)
        Public Sub New(ByVal document As PresentationDocument, ByVal source As DocumentFormat.OpenXml.Presentation.ColorMap)
            MyBase.New(document, source)

        End Sub

        Public ReadOnly Property Accent1 As ColorSchemeIndexValues
            Get
                ' The property type is a value type, so Return Nothing yields its default value; a
                ' missing attribute therefore reads the same as an attribute set to that default,
                ' and telling them apart requires checking the attribute on Source.
                If Source.Accent1 Is Nothing Then
                    Return Nothing
                End If
                ' The Nothing check must come first, because reading Value on a missing attribute
                ' object would throw a NullReferenceException.
                Return Source.Accent1.Value
            End Get
        End Property

        Public ReadOnly Property Accent2 As ColorSchemeIndexValues
            Get
                ' Same pattern as Accent1, so a missing attribute returns the default index value
                ' rather than failing.
                If Source.Accent2 Is Nothing Then
                    Return Nothing
                End If
                Return Source.Accent2.Value
            End Get
        End Property

        Public ReadOnly Property Accent3 As ColorSchemeIndexValues
            Get
                If Source.Accent3 Is Nothing Then
                    Return Nothing
                End If
                Return Source.Accent3.Value
            End Get
        End Property

        Public ReadOnly Property Accent4 As ColorSchemeIndexValues
            Get
                If Source.Accent4 Is Nothing Then
                    Return Nothing
                End If
                Return Source.Accent4.Value
            End Get
        End Property

        Public ReadOnly Property Accent5 As ColorSchemeIndexValues
            Get
                If Source.Accent5 Is Nothing Then
                    Return Nothing
                End If
                Return Source.Accent5.Value
            End Get
        End Property

        Public ReadOnly Property Accent6 As ColorSchemeIndexValues
            Get
                If Source.Accent6 Is Nothing Then
                    Return Nothing
                End If
                Return Source.Accent6.Value
            End Get
        End Property

        Public ReadOnly Property Background1 As ColorSchemeIndexValues
            Get
                ' Background slots follow the same missing-attribute rule, so the default enum
                ' value comes back when the mapping is not set.
                If Source.Background1 Is Nothing Then
                    Return Nothing
                End If
                Return Source.Background1.Value
            End Get
        End Property

        Public ReadOnly Property Background2 As ColorSchemeIndexValues
            Get
                If Source.Background2 Is Nothing Then
                    Return Nothing
                End If
                Return Source.Background2.Value
            End Get
        End Property

        Public ReadOnly Property FollowedHyperlink As ColorSchemeIndexValues
            Get
                ' The followed and unfollowed hyperlink slots are separate attributes read
                ' independently; one being set implies nothing about the other.
                If Source.FollowedHyperlink Is Nothing Then
                    Return Nothing
                End If
                Return Source.FollowedHyperlink.Value
            End Get
        End Property

        Public ReadOnly Property Hyperlink As ColorSchemeIndexValues
            Get
                If Source.Hyperlink Is Nothing Then
                    Return Nothing
                End If
                Return Source.Hyperlink.Value
            End Get
        End Property

        Public ReadOnly Property Text1 As ColorSchemeIndexValues
            Get
                ' Text slots, like every other slot here, never throw on a missing attribute
                ' because the check runs before Value is read.
                If Source.Text1 Is Nothing Then
                    Return Nothing
                End If
                Return Source.Text1.Value
            End Get
        End Property

        Public ReadOnly Property Text2 As ColorSchemeIndexValues
            Get
                If Source.Text2 Is Nothing Then
                    Return Nothing
                End If
                Return Source.Text2.Value
            End Get
        End Property

    End Class
End Namespace
