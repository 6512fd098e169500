' Stand-in for a browser engine's DOM document and window (Mono.WebBrowser.DOM.IDocument, IWindow), read by
' Mono's WinForms HtmlDocument/HtmlWindow: a page parsed by HtmlAgilityPack. No script runs (InvokeScript gives
' Nothing) and nothing is drawn; members the core never reaches return defaults.
Namespace Mono.WebKit

    ''' <summary>
    ''' A loaded page.
    ''' </summary>
    Public Class Document
        Inherits Node
        Implements IDocument

        ''' <summary>
        ''' One wrapper per parsed node, so that the same node always gives the same object.
        ''' </summary>
        Private ReadOnly _nodes As New Dictionary(Of HtmlAgilityPack.HtmlNode, Node)
        Private ReadOnly _url As String
        Private ReadOnly _window As Window

        Private Sub New(parsed As HtmlAgilityPack.HtmlDocument, url As String, charset As String)
            MyBase.New(Nothing, parsed.DocumentNode)
            Doc = Me
            _url = url
            Me.Charset = charset
            _window = New Window(Me)
        End Sub

        ''' <summary>
        ''' Parses a page. Markup without a body is put into one, as a browser does (an empty page gets an
        ''' empty body).
        ''' </summary>
        Friend Shared Function Parse(html As String, url As String, charset As String) As Document
            Dim parsed As New HtmlAgilityPack.HtmlDocument()
            parsed.LoadHtml(html)
            If Not parsed.DocumentNode.Descendants("body").Any() Then
                parsed.LoadHtml("<html><head></head><body>" & html & "</body></html>")
            End If
            Return New Document(parsed, url, charset)
        End Function

        Friend Function Wrap(n As HtmlAgilityPack.HtmlNode) As Node
            If n Is Nothing Then Return Nothing
            If n Is Source Then Return Me
            Dim found As Node = Nothing
            If Not _nodes.TryGetValue(n, found) Then
                found = If(n.NodeType = HtmlAgilityPack.HtmlNodeType.Element, New Element(Me, n), New Node(Me, n))
                _nodes.Add(n, found)
            End If
            Return found
        End Function

        ''' <summary>
        ''' The elements under root with that tag name (any case; "*" for all), in document order.
        ''' </summary>
        Friend Function ByTag(root As HtmlAgilityPack.HtmlNode, name As String) As IElementCollection
            Return Collect(root.Descendants().Where(Function(n) n.NodeType = HtmlAgilityPack.HtmlNodeType.Element AndAlso
                (name = "*" OrElse String.Equals(n.Name, name, StringComparison.OrdinalIgnoreCase))))
        End Function

        Friend Function Collect(nodes As IEnumerable(Of HtmlAgilityPack.HtmlNode)) As IElementCollection
            Dim list As New ElementCollection()
            list.AddRange(nodes.Select(Function(n) DirectCast(Wrap(n), IElement)))
            Return list
        End Function

        Friend Sub RaiseLoadStopped()
            RaiseEvent LoadStopped(Me, EventArgs.Empty)
        End Sub

#Region "What the core reads"

        Public ReadOnly Property Body As IElement Implements IDocument.Body
            Get
                Return DirectCast(Wrap(Source.Descendants("body").FirstOrDefault()), IElement)
            End Get
        End Property

        Public ReadOnly Property DocumentElement As IElement Implements IDocument.DocumentElement
            Get
                Return DirectCast(Wrap(Source.ChildNodes.FirstOrDefault(Function(n) n.NodeType = HtmlAgilityPack.HtmlNodeType.Element)), IElement)
            End Get
        End Property

        Public Function GetElementById(id As String) As IElement Implements IDocument.GetElementById
            Return DirectCast(Wrap(Source.Descendants().FirstOrDefault(Function(n) n.NodeType = HtmlAgilityPack.HtmlNodeType.Element AndAlso
                String.Equals(n.GetAttributeValue("id", CStr(Nothing)), id))), IElement)
        End Function

        Public Function GetElementsByTagName(name As String) As IElementCollection Implements IDocument.GetElementsByTagName
            Return ByTag(Source, name)
        End Function

        ''' <summary>
        ''' No script runs: every call gives Nothing.
        ''' </summary>
        Public Function InvokeScript(script As String) As String Implements IDocument.InvokeScript
            Return Nothing
        End Function

        Public ReadOnly Property Window As IWindow Implements IDocument.Window
            Get
                Return _window
            End Get
        End Property

        Public ReadOnly Property Url As String Implements IDocument.Url
            Get
                Return _url
            End Get
        End Property

        Public Property Title As String Implements IDocument.Title
            Get
                Dim element = Source.Descendants("title").FirstOrDefault()
                Return If(element Is Nothing, String.Empty, HtmlAgilityPack.HtmlEntity.DeEntitize(element.InnerText))
            End Get
            Set(value As String)
                ' When the page has no title element the new title is dropped here, whereas a
                ' browser following the HTML standard adds a title element to the head and sets it
                ' there.
                Dim element = Source.Descendants("title").FirstOrDefault()
                If element IsNot Nothing Then element.InnerHtml = HtmlAgilityPack.HtmlDocument.HtmlEncode(value)
            End Set
        End Property

        Public Property Charset As String Implements IDocument.Charset

        Public Overrides Function GetHashCode() As Integer Implements IDocument.GetHashCode
            Return MyBase.GetHashCode()
        End Function

        Public Event LoadStopped As EventHandler Implements IDocument.LoadStopped

#End Region

#Region "Element lists"

        Public ReadOnly Property Forms As IElementCollection Implements IDocument.Forms
            Get
                Return ByTag(Source, "form")
            End Get
        End Property

        Public ReadOnly Property Images As IElementCollection Implements IDocument.Images
            Get
                Return ByTag(Source, "img")
            End Get
        End Property

        Public ReadOnly Property Applets As IElementCollection Implements IDocument.Applets
            Get
                Return ByTag(Source, "applet")
            End Get
        End Property

        Public ReadOnly Property Links As IElementCollection Implements IDocument.Links
            Get
                Return Collect(Source.Descendants().Where(Function(n) (n.Name = "a" OrElse n.Name = "area") AndAlso n.Attributes.Contains("href")))
            End Get
        End Property

        Public ReadOnly Property Anchors As IElementCollection Implements IDocument.Anchors
            Get
                Return Collect(Source.Descendants("a").Where(Function(n) n.Attributes.Contains("name")))
            End Get
        End Property

        Public Function CreateElement(tagName As String) As IElement Implements IDocument.CreateElement
            Return DirectCast(Wrap(Source.OwnerDocument.CreateElement(tagName)), IElement)
        End Function

        Public Function CreateAttribute(name As String) As IAttribute Implements IDocument.CreateAttribute
            Return New Attribute(Me, Nothing, name)
        End Function

#End Region

#Region "Not reached by the core (no layout, no script)"

        ''' <summary>
        ''' Always Nothing, where a browser engine that lays the page out gives the element drawn at
        ''' that point.
        ''' </summary>
        Public Function GetElement(x As Integer, y As Integer) As IElement Implements IDocument.GetElement
            Return Nothing
        End Function

        ''' <summary>
        ''' The text is dropped and the page is unchanged, whereas a browser's document.write
        ''' inserts it into the page being parsed.
        ''' </summary>
        Public Sub Write(text As String) Implements IDocument.Write
        End Sub

        Public ReadOnly Property Active As IElement Implements IDocument.Active
        Public Property ActiveLinkColor As String Implements IDocument.ActiveLinkColor
        Public Property BackColor As String Implements IDocument.BackColor
        Public Property Background As String Implements IDocument.Background
        Public Property Cookie As String Implements IDocument.Cookie
        Public ReadOnly Property DocType As IDocumentType Implements IDocument.DocType
        ''' <summary>
        ''' Never set, so it stays Nothing, where a browser gives the host part of the page's URL.
        ''' </summary>
        Public ReadOnly Property Domain As String Implements IDocument.Domain
        Public Property ForeColor As String Implements IDocument.ForeColor
        Public ReadOnly Property Implementation As IDOMImplementation Implements IDocument.Implementation
        Public Property LinkColor As String Implements IDocument.LinkColor
        Public ReadOnly Property Stylesheets As IStylesheetList Implements IDocument.Stylesheets
        Public Property VisitedLinkColor As String Implements IDocument.VisitedLinkColor

#End Region

    End Class

    ''' <summary>
    ''' The window of one loaded page.
    ''' </summary>
    Public Class Window
        Implements IWindow

        Private ReadOnly _document As Document

        Friend Sub New(document As Document)
            _document = document
        End Sub

        Public ReadOnly Property Document As IDocument Implements IWindow.Document
            Get
                Return _document
            End Get
        End Property

        ''' <summary>
        ''' Nothing is drawn: the position is kept on the body (ScrollLeft/ScrollTop) and Scroll is raised.
        ''' </summary>
        Public Sub ScrollTo(x As Integer, y As Integer) Implements IWindow.ScrollTo
            Dim body = _document.Body
            body.ScrollLeft = x
            body.ScrollTop = y
            RaiseEvent Scroll(Me, EventArgs.Empty)
        End Sub

        Friend Sub RaiseLoad()
            RaiseEvent Load(Me, EventArgs.Empty)
        End Sub

        Friend Sub RaiseUnload()
            RaiseEvent Unload(Me, EventArgs.Empty)
        End Sub

        Public ReadOnly Property Top As IWindow Implements IWindow.Top
            Get
                Return Me
            End Get
        End Property

        Public Overrides Function Equals(obj As Object) As Boolean Implements IWindow.Equals
            Return MyBase.Equals(obj)
        End Function

        Public Overrides Function GetHashCode() As Integer Implements IWindow.GetHashCode
            Return MyBase.GetHashCode()
        End Function

        Public Event Load As EventHandler Implements IWindow.Load
        Public Event Unload As EventHandler Implements IWindow.Unload
        Public Event Scroll As EventHandler Implements IWindow.Scroll
        Public Event [Error] As EventHandler Implements IWindow.Error
        Public Event OnBlur As EventHandler Implements IWindow.OnBlur
        Public Event OnFocus As EventHandler Implements IWindow.OnFocus

#Region "Not reached by the core (one window, no frames, no script)"

        Public Sub AttachEventHandler(eventName As String, handler As EventHandler) Implements IWindow.AttachEventHandler
        End Sub

        Public Sub DetachEventHandler(eventName As String, handler As EventHandler) Implements IWindow.DetachEventHandler
        End Sub

        Public Sub Focus() Implements IWindow.Focus
        End Sub

        Public Sub Open(url As String) Implements IWindow.Open
        End Sub

        Public ReadOnly Property Frames As IWindowCollection Implements IWindow.Frames
        Public ReadOnly Property History As IHistory Implements IWindow.History
        Public Property Name As String Implements IWindow.Name
        Public ReadOnly Property Parent As IWindow Implements IWindow.Parent
        Public ReadOnly Property StatusText As String Implements IWindow.StatusText

#End Region

    End Class

End Namespace
