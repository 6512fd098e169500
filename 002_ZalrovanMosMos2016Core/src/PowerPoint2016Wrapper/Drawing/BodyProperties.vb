' Exposes the column count, anchoring and vertical text settings of a text body's properties
' element, reading the wrapped element on every call with fallbacks for absent attributes.
Imports DocumentFormat.OpenXml.Packaging

Namespace PowerPoint2016Wrapper.Drawing
    'http://www.schemacentral.com/sc/ooxml/t-a_CT_TextBodyProperties.html
    Public Class BodyProperties
        Inherits Wrapper(Of global.DocumentFormat.OpenXml.Drawing.BodyProperties)
        Public Sub New(document As PresentationDocument, source As global.DocumentFormat.OpenXml.Drawing.BodyProperties)
            MyBase.New(document, source)
        End Sub
        Public ReadOnly Property ColumnCount As Integer
            Get
                ' An absent column count reads as 0, which callers cannot tell apart from an
                ' explicit 0.
                If Source.ColumnCount Is Nothing Then
                    Return 0
                End If
                Return Source.ColumnCount.Value
            End Get
        End Property
        Public ReadOnly Property Anchor As Global.DocumentFormat.OpenXml.Drawing.TextAnchoringTypeValues
            Get
                ' Return Nothing converts to the enum type's default value, so an absent anchor
                ' cannot be told apart from an anchor set to that default.
                If Source.Anchor Is Nothing Then
                    Return Nothing
                End If
                Return Source.Anchor.Value
            End Get
        End Property
        Public ReadOnly Property Vertical As Global.DocumentFormat.OpenXml.Drawing.TextVerticalValues
            Get
                ' Same fallback as Anchor: an absent attribute gives the type's default value.
                If Source.Vertical Is Nothing Then
                    Return Nothing
                End If
                Return Source.Vertical.Value
            End Get
        End Property
    End Class
End Namespace
