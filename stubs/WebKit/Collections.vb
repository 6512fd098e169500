' Stand-in for a browser engine's DOM lists (Mono.WebBrowser.DOM.INodeList, IElementCollection,
' IAttributeCollection), enumerated by Mono's WinForms HtmlElementCollection: snapshots of a parsed page's nodes.
Namespace Mono.WebKit

    ''' <summary>
    ''' A list of nodes of one kind, in document order.
    ''' </summary>
    Public Class NodeList(Of T As INode)
        Inherits List(Of T)
        Implements INodeList

        Private Property NodeItem(index As Integer) As INode Implements INodeList.Item
            Get
                Return MyBase.Item(index)
            End Get
            Set(value As INode)
                MyBase.Item(index) = DirectCast(value, T)
            End Set
        End Property

        Public Overrides Function GetHashCode() As Integer Implements INodeList.GetHashCode
            Return MyBase.GetHashCode()
        End Function

    End Class

    ''' <summary>
    ''' A list of elements.
    ''' </summary>
    Public Class ElementCollection
        Inherits NodeList(Of IElement)
        Implements IElementCollection

        Default Public Shadows Property Item(index As Integer) As IElement Implements IElementCollection.Item
            Get
                Return MyBase.Item(index)
            End Get
            Set(value As IElement)
                MyBase.Item(index) = value
            End Set
        End Property

        Public Overrides Function GetHashCode() As Integer Implements IElementCollection.GetHashCode
            Return MyBase.GetHashCode()
        End Function

    End Class

    ''' <summary>
    ''' The attributes of an element.
    ''' </summary>
    Public Class AttributeCollection
        Inherits NodeList(Of IAttribute)
        Implements IAttributeCollection

        Default Public Overloads ReadOnly Property Item(name As String) As IAttribute Implements IAttributeCollection.Item
            Get
                Return Find(Function(a) String.Equals(a.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Public Overloads Function Exists(name As String) As Boolean Implements IAttributeCollection.Exists
            Return Item(name) IsNot Nothing
        End Function

        Public Overrides Function GetHashCode() As Integer Implements IAttributeCollection.GetHashCode
            Return MyBase.GetHashCode()
        End Function

    End Class

End Namespace
