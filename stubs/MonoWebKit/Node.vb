' Stand-in for Internet Explorer's page engine (see Engine.vb): a node of the page's DOM, held
' by HtmlAgilityPack, with the event handlers that the page's host attaches to it.
Imports HtmlAgilityPack
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    ''' <summary>
    ''' Holds one HtmlAgilityPack node and its page; handlers attached under an event name, matched
    ''' without regard to case, run when FireEvent gets that name.
    ''' </summary>
    Public MustInherit Class Node
        Implements INode

        Private ReadOnly _Page As Document
        Friend ReadOnly Html As HtmlNode
        Private ReadOnly Handlers As New Dictionary(Of String, List(Of EventHandler))(StringComparer.OrdinalIgnoreCase)

        Protected Sub New(ByVal page As Document, ByVal html As HtmlNode)
            _Page = page
            Me.Html = html
        End Sub

        ''' <summary>The page holding this node; a Document is its own page.</summary>
        Protected ReadOnly Property Page As Document
            Get
                Return If(_Page, TryCast(Me, Document))
            End Get
        End Property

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

        Public Sub AttachEventHandler(ByVal eventName As String, ByVal handler As EventHandler) Implements INode.AttachEventHandler
            If Not Handlers.ContainsKey(eventName) Then Handlers(eventName) = New List(Of EventHandler)
            Handlers(eventName).Add(handler)
        End Sub

        Public Sub AttachEventHandler(ByVal eventName As String, ByVal handler As [Delegate]) Implements INode.AttachEventHandler
            AttachEventHandler(eventName, CType(handler, EventHandler))
        End Sub

        Public Sub DetachEventHandler(ByVal eventName As String, ByVal handler As EventHandler) Implements INode.DetachEventHandler
            If Handlers.ContainsKey(eventName) Then Handlers(eventName).Remove(handler)
        End Sub

        Public Sub DetachEventHandler(ByVal eventName As String, ByVal handler As [Delegate]) Implements INode.DetachEventHandler
            DetachEventHandler(eventName, CType(handler, EventHandler))
        End Sub

        ''' <summary>
        ''' Runs the handlers attached under the name ("ondblclick") and raises the matching node event.
        ''' </summary>
        Public Sub FireEvent(ByVal eventName As String) Implements INode.FireEvent
            If Handlers.ContainsKey(eventName) Then
                For Each handler As EventHandler In Handlers(eventName).ToArray()
                    handler(Me, EventArgs.Empty)
                Next
            End If
            Dim e As New NodeEventArgs(Me)
            ' Other names, such as onmousemove, only run attached handlers and raise no node
            ' event.
            Select Case eventName.ToLowerInvariant()
                Case "onclick" : RaiseEvent Click(Me, e)
                Case "ondblclick" : RaiseEvent DoubleClick(Me, e)
                Case "onkeydown" : RaiseEvent KeyDown(Me, e)
                Case "onkeypress" : RaiseEvent KeyPress(Me, e)
                Case "onkeyup" : RaiseEvent KeyUp(Me, e)
                Case "onmousedown" : RaiseEvent MouseDown(Me, e)
                Case "onmouseup" : RaiseEvent MouseUp(Me, e)
                Case "onfocus" : RaiseEvent OnFocus(Me, e)
                Case "onblur" : RaiseEvent OnBlur(Me, e)
            End Select
        End Sub

        Public Overrides Function Equals(ByVal obj As Object) As Boolean Implements INode.Equals
            Return TypeOf obj Is Node AndAlso CType(obj, Node).Html Is Html
        End Function

        Public Overrides Function GetHashCode() As Integer Implements INode.GetHashCode
            Return Html.GetHashCode()
        End Function

        Public ReadOnly Property Parent As INode Implements INode.Parent
            Get
                Return Page.Wrap(Html.ParentNode)
            End Get
        End Property

        Public ReadOnly Property FirstChild As INode Implements INode.FirstChild
            Get
                Return Page.Wrap(Html.FirstChild)
            End Get
        End Property

        Public ReadOnly Property LastChild As INode Implements INode.LastChild
            Get
                Return Page.Wrap(Html.LastChild)
            End Get
        End Property

        Public ReadOnly Property [Next] As INode Implements INode.Next
            Get
                Return Page.Wrap(Html.NextSibling)
            End Get
        End Property

        Public ReadOnly Property Previous As INode Implements INode.Previous
            Get
                Return Page.Wrap(Html.PreviousSibling)
            End Get
        End Property

        Public ReadOnly Property Owner As IDocument Implements INode.Owner
            Get
                Return Page
            End Get
        End Property

        Public ReadOnly Property LocalName As String Implements INode.LocalName
            Get
                Return Html.Name
            End Get
        End Property

        Public ReadOnly Property Type As NodeType Implements INode.Type
            Get
                ' Text and comment nodes also report Element here, where a browser DOM reports
                ' their own node types.
                Return If(Html.NodeType = HtmlNodeType.Document, NodeType.Document, NodeType.Element)
            End Get
        End Property

        Public Property Value As String Implements INode.Value
            Get
                Return HtmlEntity.DeEntitize(Html.InnerText)
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property

        Public ReadOnly Property AccessibleObject As IntPtr Implements INode.AccessibleObject
            Get
                Return IntPtr.Zero
            End Get
        End Property

        Public ReadOnly Property Attributes As IAttributeCollection Implements INode.Attributes
            Get
                ' Throws in this stub, where a browser gives the node's attributes.
                Throw New NotSupportedException()
            End Get
        End Property

        Public ReadOnly Property ChildNodes As INodeList Implements INode.ChildNodes
            Get
                ' Throws in this stub, where a browser gives the node's children.
                Throw New NotSupportedException()
            End Get
        End Property

        Public Function AppendChild(ByVal child As INode) As INode Implements INode.AppendChild
            Html.AppendChild(CType(child, Node).Html)
            Return child
        End Function

        Public Function InsertBefore(ByVal newChild As INode, ByVal refChild As INode) As INode Implements INode.InsertBefore
            ' Throws in this stub, as do RemoveChild and ReplaceChild, where a browser moves the
            ' nodes.
            Throw New NotSupportedException()
        End Function

        Public Function RemoveChild(ByVal child As INode) As INode Implements INode.RemoveChild
            Throw New NotSupportedException()
        End Function

        Public Function ReplaceChild(ByVal newChild As INode, ByVal oldChild As INode) As INode Implements INode.ReplaceChild
            Throw New NotSupportedException()
        End Function
    End Class

End Namespace
