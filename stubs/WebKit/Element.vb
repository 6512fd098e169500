' Stand-in for a browser engine's DOM element (Mono.WebBrowser.DOM.IElement), read by Mono's WinForms HtmlElement:
' an element of a page parsed by HtmlAgilityPack. Attributes read as Internet Explorer's WebBrowser gives them
' (a missing one as "", a boolean one such as checked as "True" or "False"). No layout: sizes are 0.
Namespace Mono.WebKit

    ''' <summary>
    ''' An element of a loaded page.
    ''' </summary>
    Public Class Element
        Inherits Node
        Implements IElement

        ''' <summary>
        ''' Attributes whose value is read and set as a Boolean property ("True"/"False").
        ''' </summary>
        Private Shared ReadOnly BooleanAttributes As String() = {"checked", "selected", "disabled", "readonly", "multiple"}

        Friend Sub New(doc As Document, source As HtmlAgilityPack.HtmlNode)
            MyBase.New(doc, source)
        End Sub

#Region "Attributes"

        ''' <summary>
        ''' The attribute's value with entities decoded; "" when it is missing. A boolean attribute reads
        ''' "True" when present and "False" when not.
        ''' </summary>
        Public Function GetAttribute(name As String) As String Implements IElement.GetAttribute
            Dim key = name.ToLowerInvariant()
            If BooleanAttributes.Contains(key) Then Return If(Source.Attributes.Contains(key), "True", "False")
            Return HtmlAgilityPack.HtmlEntity.DeEntitize(Source.GetAttributeValue(key, String.Empty))
        End Function

        ''' <summary>
        ''' Sets the attribute. A boolean attribute is removed by Nothing or "False" (any case) and set otherwise.
        ''' </summary>
        Public Sub SetAttribute(name As String, value As String) Implements IElement.SetAttribute
            Dim key = name.ToLowerInvariant()
            If BooleanAttributes.Contains(key) Then
                If value Is Nothing OrElse String.Equals(value, "False", StringComparison.OrdinalIgnoreCase) Then
                    Source.Attributes.Remove(key)
                Else
                    Source.SetAttributeValue(key, key)
                End If
            Else
                Source.SetAttributeValue(key, HtmlAgilityPack.HtmlDocument.HtmlEncode(value))
            End If
        End Sub

        Public Function HasAttribute(name As String) As Boolean Implements IElement.HasAttribute
            Return Source.Attributes.Contains(name.ToLowerInvariant())
        End Function

        Public Property Disabled As Boolean Implements IElement.Disabled
            Get
                Return HasAttribute("disabled")
            End Get
            Set(value As Boolean)
                SetAttribute("disabled", value.ToString())
            End Set
        End Property

        Public Property Style As String Implements IElement.Style
            Get
                Return GetAttribute("style")
            End Get
            Set(value As String)
                SetAttribute("style", value)
            End Set
        End Property

        Public ReadOnly Property TagName As String Implements IElement.TagName
            Get
                Return Source.Name.ToUpperInvariant()
            End Get
        End Property

#End Region

#Region "Contents"

        ''' <summary>
        ''' The descendant elements with that tag name (any case; "*" for all), in document order.
        ''' </summary>
        Public Function GetElementsByTagName(name As String) As IElementCollection Implements IElement.GetElementsByTagName
            Return Doc.ByTag(Source, name)
        End Function

        Public ReadOnly Property All As IElementCollection Implements IElement.All
            Get
                Return GetElementsByTagName("*")
            End Get
        End Property

        Public ReadOnly Property Children As IElementCollection Implements IElement.Children
            Get
                Return Doc.Collect(Source.ChildNodes.Where(Function(n) n.NodeType = HtmlAgilityPack.HtmlNodeType.Element))
            End Get
        End Property

        Public Overloads Function AppendChild(child As IElement) As IElement Implements IElement.AppendChild
            MyBase.AppendChild(child)
            Return child
        End Function

        Public Property InnerHTML As String Implements IElement.InnerHTML
            Get
                Return Source.InnerHtml
            End Get
            Set(value As String)
                Source.InnerHtml = value
            End Set
        End Property

        Public Property InnerText As String Implements IElement.InnerText
            Get
                Return HtmlAgilityPack.HtmlEntity.DeEntitize(Source.InnerText)
            End Get
            Set(value As String)
                Source.InnerHtml = HtmlAgilityPack.HtmlDocument.HtmlEncode(value)
            End Set
        End Property

        ''' <summary>
        ''' Setting it replaces this element with the parsed markup (WebBrowser.DocumentText sets the root's).
        ''' </summary>
        Public Property OuterHTML As String Implements IElement.OuterHTML
            Get
                Return Source.OuterHtml
            End Get
            Set(value As String)
                Dim parsed As New HtmlAgilityPack.HtmlDocument()
                parsed.LoadHtml(value)
                For Each n In parsed.DocumentNode.ChildNodes.ToList()
                    Source.ParentNode.InsertBefore(n, Source)
                Next
                Source.Remove()
            End Set
        End Property

        Public Property OuterText As String Implements IElement.OuterText
            Get
                Return InnerText
            End Get
            Set(value As String)
                Source.ParentNode.ReplaceChild(Source.OwnerDocument.CreateTextNode(HtmlAgilityPack.HtmlDocument.HtmlEncode(value)), Source)
            End Set
        End Property

        Public ReadOnly Property ContentStream As IO.Stream Implements IElement.ContentStream
            Get
                Return New IO.MemoryStream(System.Text.Encoding.UTF8.GetBytes(OuterHTML))
            End Get
        End Property

#End Region

#Region "Scrolling and layout (nothing is drawn)"

        ''' <summary>
        ''' Where the element is scrolled to; kept as set (the window's ScrollTo sets the body's).
        ''' </summary>
        Public Property ScrollLeft As Integer Implements IElement.ScrollLeft
        Public Property ScrollTop As Integer Implements IElement.ScrollTop

        Public Sub ScrollIntoView(alignWithTop As Boolean) Implements IElement.ScrollIntoView
        End Sub

        Public Sub Blur() Implements IElement.Blur
        End Sub

        Public Sub Focus() Implements IElement.Focus
        End Sub

        Public ReadOnly Property ClientHeight As Integer Implements IElement.ClientHeight
        Public ReadOnly Property ClientWidth As Integer Implements IElement.ClientWidth
        Public ReadOnly Property OffsetHeight As Integer Implements IElement.OffsetHeight
        Public ReadOnly Property OffsetLeft As Integer Implements IElement.OffsetLeft
        Public ReadOnly Property OffsetParent As IElement Implements IElement.OffsetParent
        Public ReadOnly Property OffsetTop As Integer Implements IElement.OffsetTop
        Public ReadOnly Property OffsetWidth As Integer Implements IElement.OffsetWidth
        Public ReadOnly Property ScrollHeight As Integer Implements IElement.ScrollHeight
        Public ReadOnly Property ScrollWidth As Integer Implements IElement.ScrollWidth
        Public Property TabIndex As Integer Implements IElement.TabIndex

        Public Overrides Function GetHashCode() As Integer Implements IElement.GetHashCode
            Return MyBase.GetHashCode()
        End Function

#End Region

    End Class

End Namespace
