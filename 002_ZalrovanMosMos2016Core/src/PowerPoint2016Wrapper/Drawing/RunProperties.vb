' Exposes the formatting attributes and child elements of a DrawingML run-properties element.
' Scalar attributes are read live; because their types are value types, an absent attribute
' returns the type's default (0, False or the enum default) rather than a null. Child wrappers
' differ in caching: Outline and HyperlinkOnClick are built once and reused, while SolidFill,
' GradientFill and EffectList are rebuilt on each access. Capital alone hands back the raw SDK
' attribute, so callers can see whether it is set.
Imports DocumentFormat.OpenXml.Packaging
Imports OpenXmlDrawing = DocumentFormat.OpenXml.Drawing

Namespace PowerPoint2016Wrapper.Drawing
    Public Class RunProperties
        Inherits Wrapper(Of OpenXmlDrawing.RunProperties)

        Public Sub New(ByVal document As PresentationDocument, source As OpenXmlDrawing.RunProperties)
            MyBase.New(document, source)
        End Sub

#Region "Properties"
        Public ReadOnly Property Spacing As Int32
            Get
                ' Spacing is in hundredths of a point, so spc="300" means 3 pt; an absent
                ' attribute reads as 0.
                If Source.Spacing Is Nothing Then Return Nothing
                Return Source.Spacing.Value
            End Get
        End Property

        Public ReadOnly Property Bold As Boolean
            Get
                ' An absent attribute reads as False, the same as an explicit b="0". Dirty and
                ' Italic below behave alike.
                If Source.Bold Is Nothing Then Return Nothing
                Return Source.Bold.Value
            End Get
        End Property

        Public ReadOnly Property Dirty As Boolean
            Get
                If Source.Dirty Is Nothing Then Return Nothing
                Return Source.Dirty.Value
            End Get
        End Property

        Public ReadOnly Property Italic As Boolean
            Get
                If Source.Italic Is Nothing Then Return Nothing
                Return Source.Italic.Value
            End Get
        End Property

        Public ReadOnly Property Strike As OpenXmlDrawing.TextStrikeValues
            Get
                ' An absent strike returns the enum's default value, not a null, and Underline
                ' below does the same.
                If Source.Strike Is Nothing Then Return Nothing
                Return Source.Strike.Value
            End Get
        End Property

        Public ReadOnly Property Underline As OpenXmlDrawing.TextUnderlineValues
            Get
                If Source.Underline Is Nothing Then Return Nothing
                Return Source.Underline.Value
            End Get
        End Property

        Private _outline As Outline
        Public ReadOnly Property Outline As Outline
            Get
                ' Uses the element's own Outline child; the wrapper is created on first read and
                ' reused afterwards.
                If Source.Outline Is Nothing Then Return Nothing
                If _outline Is Nothing Then
                    _outline = New Outline(Document, Source.Outline)
                End If
                Return _outline
            End Get
        End Property

        Private _solidFill As SolidFill
        Public ReadOnly Property SolidFill As SolidFill
            Get
                If Source.Elements(Of OpenXmlDrawing.SolidFill).Count = 0 Then Return Nothing
                ' This check always passes once the count test has, so each read creates a fresh
                ' SolidFill wrapper and overwrites the field, and two reads return different
                ' instances. GradientFill and EffectList below do the same.
                If Source.Elements(Of OpenXmlDrawing.SolidFill).FirstOrDefault() IsNot Nothing Then
                    _solidFill = New SolidFill(Document, Source.Elements(Of OpenXmlDrawing.SolidFill).FirstOrDefault())
                End If
                Return _solidFill
            End Get
        End Property

        Private _gradientFill As GradientFill
        Public ReadOnly Property GradientFill As GradientFill
            Get
                If Source.Elements(Of OpenXmlDrawing.GradientFill).Count = 0 Then Return Nothing
                If Source.Elements(Of OpenXmlDrawing.GradientFill).FirstOrDefault() IsNot Nothing Then
                    _gradientFill = New GradientFill(Document, Source.Elements(Of OpenXmlDrawing.GradientFill).FirstOrDefault)
                End If
                Return _gradientFill
            End Get
        End Property

        Private _effectList As EffectList
        Public ReadOnly Property EffectList As EffectList
            Get
                If Source.Elements(Of OpenXmlDrawing.EffectList).Count = 0 Then Return Nothing
                If Source.Elements(Of OpenXmlDrawing.EffectList).FirstOrDefault() IsNot Nothing Then
                    _effectList = New EffectList(Document, Source.Elements(Of OpenXmlDrawing.EffectList).FirstOrDefault())
                End If
                Return _effectList
            End Get
        End Property

        Public ReadOnly Property FontSize As Int32
            Get
                ' Size is in hundredths of a point, so sz="1800" reads as 1800 for 18 pt; an
                ' absent attribute reads as 0.
                If Source.FontSize Is Nothing Then Return Nothing
                Return Source.FontSize.Value
            End Get
        End Property

        Private _hyperlinkOnClick As HyperlinkOnClick
        Public ReadOnly Property HyperlinkOnClick As HyperlinkOnClick
            Get
                ' Wraps only the first hlinkClick child and caches it after the first read.
                If Source.Elements(Of OpenXmlDrawing.HyperlinkOnClick).Count = 0 Then Return Nothing
                If _hyperlinkOnClick Is Nothing Then
                    _hyperlinkOnClick = New HyperlinkOnClick(Document, Source.Elements(Of OpenXmlDrawing.HyperlinkOnClick).FirstOrDefault)
                End If
                Return _hyperlinkOnClick
            End Get
        End Property

        Public ReadOnly Property Capital As DocumentFormat.OpenXml.EnumValue(Of OpenXmlDrawing.TextCapsValues)
            Get
                ' Returned unwrapped and may be Nothing when cap is absent, so check for Nothing
                ' and HasValue before using Value.
                Return Source.Capital
            End Get
        End Property
#End Region

    End Class
End Namespace
