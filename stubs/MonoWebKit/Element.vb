' Stand-in for Internet Explorer's page engine (see Engine.vb): an element of the page, read
' and changed in the HtmlAgilityPack DOM.
Imports HtmlAgilityPack
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    ''' <summary>
    ''' Presents one HtmlAgilityPack node as a page element, reading and writing attributes and
    ''' markup straight on that node.
    ''' </summary>
    Public Class Element
        Inherits Node
        Implements IElement

        Friend Sub New(ByVal page As Document, ByVal html As HtmlNode)
            MyBase.New(page, html)
        End Sub

        Private Function ElementHash() As Integer Implements IElement.GetHashCode
            Return GetHashCode()
        End Function

        Public ReadOnly Property TagName As String Implements IElement.TagName
            Get
                Return Html.Name.ToUpperInvariant()
            End Get
        End Property

        Public Function GetAttribute(ByVal name As String) As String Implements IElement.GetAttribute
            ' A missing attribute gives an empty string here, where a browser's getAttribute gives
            ' null.
            Return Html.GetAttributeValue(name, "")
        End Function

        Public Sub SetAttribute(ByVal name As String, ByVal value As String) Implements IElement.SetAttribute
            Html.SetAttributeValue(name, value)
        End Sub

        Public Function HasAttribute(ByVal name As String) As Boolean Implements IElement.HasAttribute
            Return Html.Attributes.Contains(name)
        End Function

        Public Property InnerHTML As String Implements IElement.InnerHTML
            Get
                Return Html.InnerHtml
            End Get
            Set(ByVal value As String)
                Html.InnerHtml = value
            End Set
        End Property

        Public Property InnerText As String Implements IElement.InnerText
            Get
                Return HtmlEntity.DeEntitize(Html.InnerText)
            End Get
            Set(ByVal value As String)
                Html.InnerHtml = HtmlEntity.Entitize(value)
            End Set
        End Property

        Public Property OuterText As String Implements IElement.OuterText
            Get
                Return InnerText
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property

        ''' <summary>
        ''' Setting the outer HTML of the document element replaces the whole page, as
        ''' WebBrowser.DocumentText does; on any other element it replaces that element.
        ''' </summary>
        Public Property OuterHTML As String Implements IElement.OuterHTML
            Get
                Return Html.OuterHtml
            End Get
            Set(ByVal value As String)
                If Html.ParentNode Is Nothing OrElse Html.ParentNode.NodeType = HtmlNodeType.Document Then
                    Page.Browser.ShowText(value)
                Else
                    Html.ParentNode.ReplaceChild(HtmlNode.CreateNode(value), Html)
                End If
            End Set
        End Property

        Public Function GetElementsByTagName(ByVal name As String) As IElementCollection Implements IElement.GetElementsByTagName
            Return New ElementCollection(Page, Html.Descendants(name.ToLowerInvariant()))
        End Function

        Public ReadOnly Property All As IElementCollection Implements IElement.All
            Get
                Return New ElementCollection(Page, Html.Descendants().Where(Function(n) n.NodeType = HtmlNodeType.Element))
            End Get
        End Property

        Public ReadOnly Property Children As IElementCollection Implements IElement.Children
            Get
                Return New ElementCollection(Page, Html.ChildNodes.Where(Function(n) n.NodeType = HtmlNodeType.Element))
            End Get
        End Property

        Public Overloads Function AppendChild(ByVal child As IElement) As IElement Implements IElement.AppendChild
            Html.AppendChild(CType(child, Element).Html)
            Return child
        End Function

        Public Sub Focus() Implements IElement.Focus
            Page.Active = Me
        End Sub

        ''' <summary>
        ''' Does nothing in this stub, where a browser takes focus away from the element.
        ''' </summary>
        Public Sub Blur() Implements IElement.Blur
        End Sub

        ''' <summary>
        ''' Does nothing in this stub, where a browser scrolls the element into view.
        ''' </summary>
        Public Sub ScrollIntoView(ByVal alignWithTop As Boolean) Implements IElement.ScrollIntoView
        End Sub

        Public Property Style As String Implements IElement.Style
            Get
                Return GetAttribute("style")
            End Get
            Set(ByVal value As String)
                SetAttribute("style", value)
            End Set
        End Property

        Public Property Disabled As Boolean Implements IElement.Disabled
            Get
                Return HasAttribute("disabled")
            End Get
            Set(ByVal value As Boolean)
                If value Then SetAttribute("disabled", "disabled") Else Html.Attributes.Remove("disabled")
            End Set
        End Property

        Public Property TabIndex As Integer Implements IElement.TabIndex
        Public Property ScrollLeft As Integer Implements IElement.ScrollLeft
        Public Property ScrollTop As Integer Implements IElement.ScrollTop

        ''' <summary>
        ''' These sizes and positions always read 0 here, as nothing is laid out, unlike a browser.
        ''' </summary>
        Public ReadOnly Property ClientHeight As Integer Implements IElement.ClientHeight
        Public ReadOnly Property ClientWidth As Integer Implements IElement.ClientWidth
        Public ReadOnly Property OffsetHeight As Integer Implements IElement.OffsetHeight
        Public ReadOnly Property OffsetLeft As Integer Implements IElement.OffsetLeft
        Public ReadOnly Property OffsetTop As Integer Implements IElement.OffsetTop
        Public ReadOnly Property OffsetWidth As Integer Implements IElement.OffsetWidth
        Public ReadOnly Property ScrollHeight As Integer Implements IElement.ScrollHeight
        Public ReadOnly Property ScrollWidth As Integer Implements IElement.ScrollWidth

        Public ReadOnly Property OffsetParent As IElement Implements IElement.OffsetParent
            Get
                ' Gives the direct parent, where a browser gives the nearest positioned ancestor.
                Return TryCast(Parent, IElement)
            End Get
        End Property

        Public ReadOnly Property ContentStream As IO.Stream Implements IElement.ContentStream
            Get
                Throw New NotSupportedException()
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Elements found in the page, as a live browser hands them in a collection.
    ''' </summary>
    Public Class ElementCollection
        Inherits ArrayList
        Implements IElementCollection

        ''' <summary>
        ''' The list is filled once here, so later changes to the page don't show in it, unlike a
        ''' browser's live collections.
        ''' </summary>
        Friend Sub New(ByVal page As Document, ByVal nodes As IEnumerable(Of HtmlNode))
            For Each n As HtmlNode In nodes
                MyBase.Add(page.Wrap(n))
            Next
        End Sub

        Private Property ElementAt(ByVal index As Integer) As IElement Implements IElementCollection.Item
            Get
                Return CType(MyBase.Item(index), IElement)
            End Get
            Set(ByVal value As IElement)
                MyBase.Item(index) = value
            End Set
        End Property

        Private Property NodeAt(ByVal index As Integer) As INode Implements INodeList.Item
            Get
                Return CType(MyBase.Item(index), INode)
            End Get
            Set(ByVal value As INode)
                MyBase.Item(index) = value
            End Set
        End Property

        Private Function CollectionHash() As Integer Implements IElementCollection.GetHashCode, INodeList.GetHashCode
            Return GetHashCode()
        End Function
    End Class

End Namespace
