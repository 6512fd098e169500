' Stand-in for a browser engine's DOM nodes and attributes (Mono.WebBrowser.DOM.INode, IAttribute), read by Mono's
' WinForms HtmlDocument/HtmlElement: the nodes of a page parsed by HtmlAgilityPack. Nothing is drawn and no
' script runs; members the core never reaches return defaults.
Namespace Mono.WebKit

    ''' <summary>
    ''' A node of a loaded page (text, comment or the document itself); elements are <see cref="Element"/>.
    ''' </summary>
    Public Class Node
        Implements INode

        ''' <summary>
        ''' The page this node belongs to; a document is its own.
        ''' </summary>
        Friend Doc As Document

        ''' <summary>
        ''' The parsed node; Nothing for an attribute.
        ''' </summary>
        Friend ReadOnly Source As HtmlAgilityPack.HtmlNode

        Friend Sub New(doc As Document, source As HtmlAgilityPack.HtmlNode)
            Me.Doc = doc
            Me.Source = source
        End Sub

#Region "Tree"

        Public ReadOnly Property ChildNodes As INodeList Implements INode.ChildNodes
            Get
                Dim list As New NodeList(Of INode)()
                If Source IsNot Nothing Then list.AddRange(Source.ChildNodes.Select(Function(n) CType(Doc.Wrap(n), INode)))
                Return list
            End Get
        End Property

        Public ReadOnly Property FirstChild As INode Implements INode.FirstChild
            Get
                Return Doc.Wrap(Source?.FirstChild)
            End Get
        End Property

        Public ReadOnly Property LastChild As INode Implements INode.LastChild
            Get
                Return Doc.Wrap(Source?.LastChild)
            End Get
        End Property

        Public ReadOnly Property [Next] As INode Implements INode.Next
            Get
                Return Doc.Wrap(Source?.NextSibling)
            End Get
        End Property

        Public ReadOnly Property Previous As INode Implements INode.Previous
            Get
                Return Doc.Wrap(Source?.PreviousSibling)
            End Get
        End Property

        Public ReadOnly Property Parent As INode Implements INode.Parent
            Get
                Return Doc.Wrap(Source?.ParentNode)
            End Get
        End Property

        Public ReadOnly Property Owner As IDocument Implements INode.Owner
            Get
                Return Doc
            End Get
        End Property

        Public Function AppendChild(child As INode) As INode Implements INode.AppendChild
            Source.AppendChild(DirectCast(child, Node).Source)
            Return child
        End Function

        Public Function InsertBefore(newChild As INode, refChild As INode) As INode Implements INode.InsertBefore
            Source.InsertBefore(DirectCast(newChild, Node).Source, DirectCast(refChild, Node)?.Source)
            Return newChild
        End Function

        Public Function RemoveChild(child As INode) As INode Implements INode.RemoveChild
            Source.RemoveChild(DirectCast(child, Node).Source)
            Return child
        End Function

        Public Function ReplaceChild(newChild As INode, oldChild As INode) As INode Implements INode.ReplaceChild
            Source.ReplaceChild(DirectCast(newChild, Node).Source, DirectCast(oldChild, Node).Source)
            Return oldChild
        End Function

#End Region

#Region "Node data"

        Public Overridable ReadOnly Property LocalName As String Implements INode.LocalName
            Get
                Return Source.Name
            End Get
        End Property

        Public Overridable ReadOnly Property Type As NodeType Implements INode.Type
            Get
                Select Case Source.NodeType
                    Case HtmlAgilityPack.HtmlNodeType.Document
                        Return NodeType.Document
                    Case HtmlAgilityPack.HtmlNodeType.Element
                        Return NodeType.Element
                    Case HtmlAgilityPack.HtmlNodeType.Comment
                        Return NodeType.Comment
                    Case Else
                        Return NodeType.Text
                End Select
            End Get
        End Property

        ''' <summary>
        ''' The text of a text node; Nothing for other nodes, as in the DOM.
        ''' </summary>
        Public Overridable Property Value As String Implements INode.Value
            Get
                ' A comment node is not an HtmlTextNode, so in this stub it reads Nothing and
                ' setting its value does nothing, unlike the DOM, where a comment's value is its
                ' text and can be set.
                Dim text = TryCast(Source, HtmlAgilityPack.HtmlTextNode)
                Return If(text Is Nothing, Nothing, HtmlAgilityPack.HtmlEntity.DeEntitize(text.Text))
            End Get
            Set(value As String)
                Dim text = TryCast(Source, HtmlAgilityPack.HtmlTextNode)
                If text IsNot Nothing Then text.Text = HtmlAgilityPack.HtmlDocument.HtmlEncode(value)
            End Set
        End Property

        Public ReadOnly Property Attributes As IAttributeCollection Implements INode.Attributes
            Get
                Dim list As New AttributeCollection()
                If Source IsNot Nothing Then list.AddRange(Source.Attributes.Select(Function(a) CType(New Attribute(Doc, Source, a.Name), IAttribute)))
                Return list
            End Get
        End Property

        Public ReadOnly Property AccessibleObject As IntPtr Implements INode.AccessibleObject
            Get
                Return IntPtr.Zero
            End Get
        End Property

        ''' <summary>
        ''' Each parsed node has one wrapper (see <see cref="Document.Wrap"/>), so identity is equality.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean Implements INode.Equals
            Return MyBase.Equals(obj)
        End Function

        Public Overrides Function GetHashCode() As Integer Implements INode.GetHashCode
            Return MyBase.GetHashCode()
        End Function

#End Region

#Region "Script events (no script runs)"

        ''' <summary>
        ''' In this stub, handlers are dropped and FireEvent does nothing, unlike a browser's DOM,
        ''' where an attached handler runs each time its event fires.
        ''' </summary>
        Public Sub AttachEventHandler(eventName As String, handler As [Delegate]) Implements INode.AttachEventHandler
        End Sub

        Public Sub AttachEventHandler(eventName As String, handler As EventHandler) Implements INode.AttachEventHandler
        End Sub

        Public Sub DetachEventHandler(eventName As String, handler As [Delegate]) Implements INode.DetachEventHandler
        End Sub

        Public Sub DetachEventHandler(eventName As String, handler As EventHandler) Implements INode.DetachEventHandler
        End Sub

        Public Sub FireEvent(eventName As String) Implements INode.FireEvent
        End Sub

        ''' <summary>
        ''' This stub never raises any of these events, unlike a browser, where user input on the
        ''' node raises them.
        ''' </summary>
        Public Event Click As NodeEventHandler Implements INode.Click
        Public Event DoubleClick As NodeEventHandler Implements INode.DoubleClick
        Public Event KeyDown As NodeEventHandler Implements INode.KeyDown
        Public Event KeyPress As NodeEventHandler Implements INode.KeyPress
        Public Event KeyUp As NodeEventHandler Implements INode.KeyUp
        Public Event MouseDown As NodeEventHandler Implements INode.MouseDown
        Public Event MouseEnter As NodeEventHandler Implements INode.MouseEnter
        Public Event MouseLeave As NodeEventHandler Implements INode.MouseLeave
        Public Event MouseMove As NodeEventHandler Implements INode.MouseMove
        Public Event MouseOver As NodeEventHandler Implements INode.MouseOver
        Public Event MouseUp As NodeEventHandler Implements INode.MouseUp
        Public Event OnBlur As NodeEventHandler Implements INode.OnBlur
        Public Event OnFocus As NodeEventHandler Implements INode.OnFocus

#End Region

    End Class

    ''' <summary>
    ''' An attribute of an element (or one made by CreateAttribute, not yet on an element).
    ''' </summary>
    Public Class Attribute
        Inherits Node
        Implements IAttribute

        Private ReadOnly _element As HtmlAgilityPack.HtmlNode
        Private ReadOnly _name As String
        Private _detachedValue As String = String.Empty

        Friend Sub New(doc As Document, element As HtmlAgilityPack.HtmlNode, name As String)
            MyBase.New(doc, Nothing)
            _element = element
            _name = name
        End Sub

        Public ReadOnly Property Name As String Implements IAttribute.Name
            Get
                Return _name
            End Get
        End Property

        Public Overrides ReadOnly Property LocalName As String
            Get
                Return _name
            End Get
        End Property

        Public Overrides ReadOnly Property Type As NodeType
            Get
                Return NodeType.Attribute
            End Get
        End Property

        Public Overrides Property Value As String
            Get
                If _element Is Nothing Then Return _detachedValue
                Return HtmlAgilityPack.HtmlEntity.DeEntitize(_element.GetAttributeValue(_name, String.Empty))
            End Get
            Set(value As String)
                If _element Is Nothing Then
                    _detachedValue = value
                Else
                    _element.SetAttributeValue(_name, value)
                End If
            End Set
        End Property

        Public Overrides Function GetHashCode() As Integer Implements IAttribute.GetHashCode
            Return MyBase.GetHashCode()
        End Function

    End Class

End Namespace
