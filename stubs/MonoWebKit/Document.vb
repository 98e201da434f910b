' Stand-in for Internet Explorer's page engine (see Engine.vb): one loaded page, its DOM parsed
' by HtmlAgilityPack and its inline scripts run by Jint.
Imports HtmlAgilityPack
Imports Jint
Imports Jint.Native
Imports System.Text.RegularExpressions
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    Public Class Document
        Inherits Node
        Implements IDocument

        Friend ReadOnly Browser As Engine
        Friend ReadOnly Source As String
        Private ReadOnly Address As String
        Private ReadOnly Elements As New Dictionary(Of HtmlNode, Element)
        Private ReadOnly Script As New Jint.Engine()
        Private _Active As Element

        Friend Sub New(ByVal browser As Engine, ByVal url As String, ByVal text As String)
            MyBase.New(Nothing, ParsePage(text))
            Me.Browser = browser
            Address = url
            Source = text
            Script.SetValue("__external", New Func(Of String, JsValue, Object)(AddressOf CallExternal))
            Script.Execute("var window = this; window.external = new Proxy({}, { get: function (t, name) { return function () { return __external(name, Array.prototype.slice.call(arguments)); }; } });")
        End Sub

        ''' <summary>
        ''' Parses the text as a browser does: a page always has an html element holding a body.
        ''' </summary>
        Private Shared Function ParsePage(ByVal text As String) As HtmlNode
            Dim dom As New HtmlDocument()
            dom.LoadHtml(text)
            If dom.DocumentNode.Descendants("body").Any() Then Return dom.DocumentNode
            If Not dom.DocumentNode.Descendants("html").Any() Then
                dom.LoadHtml("<html><head></head><body>" & text & "</body></html>")
            Else
                dom.DocumentNode.Descendants("html").First().AppendChild(dom.CreateElement("body"))
            End If
            Return dom.DocumentNode
        End Function

        ''' <summary>The element standing for an HtmlAgilityPack node, the same object each time.</summary>
        Friend Function Wrap(ByVal html As HtmlNode) As Node
            If html Is Nothing Then Return Nothing
            If html.NodeType = HtmlNodeType.Document Then Return Me
            If Not Elements.ContainsKey(html) Then Elements(html) = New Element(Me, html)
            Return Elements(html)
        End Function

        Private Function FirstElement(ByVal name As String) As Element
            Return CType(Wrap(Html.Descendants(name).FirstOrDefault()), Element)
        End Function

        ''' <summary>
        ''' Runs the page's scripts in document order: a script with a src is fetched from its
        ''' address, resolved against the page's (an about:blank page has none to resolve against);
        ''' one that can't be loaded or fails is skipped.
        ''' </summary>
        Friend Sub RunScripts()
            Dim page As New Uri(Address)
            For Each node As HtmlNode In Html.Descendants("script").ToList()
                Try
                    If Not node.Attributes.Contains("src") Then
                        Script.Execute(node.InnerText)
                    Else
                        Dim src As String = node.GetAttributeValue("src", "")
                        Script.Execute(Engine.Download(If(page.Scheme = "about", New Uri(Engine.Address(src)), New Uri(page, src))))
                    End If
                Catch ex As Exception
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Mono hands a call as "eval ('NAME(ARGS)');": the call inside that wrapper is evaluated,
        ''' and its value comes back as text (Nothing for undefined or a script error).
        ''' </summary>
        Public Function InvokeScript(ByVal code As String) As String Implements IDocument.InvokeScript
            If code.StartsWith("eval ('") AndAlso code.EndsWith("');") Then code = code.Substring(7, code.Length - 10)
            Try
                Dim result As JsValue = Evaluate(code)
                If result.IsUndefined() OrElse result.IsNull() Then Return Nothing
                Return result.ToString()
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Mono writes each String argument between double quotes as it stands, without escaping:
        ''' a call whose arguments are all such strings is made with their own text, as Internet
        ''' Explorer's InvokeScript makes it (eval runs its text as code).
        ''' </summary>
        Private Function Evaluate(ByVal code As String) As JsValue
            Dim target As Match = Regex.Match(code, "^([\w$.]+)\(""(.*)""\)$", RegexOptions.Singleline)
            If Not target.Success Then Return Script.Evaluate(code)
            Dim args As String() = target.Groups(2).Value.Split({""","""}, StringSplitOptions.None)
            If target.Groups(1).Value = "eval" Then Return Script.Evaluate(args(0))
            Return Script.Invoke(target.Groups(1).Value, args.Cast(Of Object).ToArray())
        End Function

        ''' <summary>
        ''' window.external.NAME(args): calls the host control's ObjectForScripting by late binding.
        ''' A script object goes as an ExpandoObject, and what the host writes in it comes back.
        ''' </summary>
        Private Function CallExternal(ByVal name As String, ByVal args As JsValue) As Object
            Dim list As JsValue() = args.AsArray().ToArray()
            Dim values As Object() = list.Select(Function(v) v.ToObject()).ToArray()
            Dim result As Object = CallByName(Browser.ObjectForScripting, name, CallType.Method, values)
            For i As Integer = 0 To list.Length - 1
                If list(i).IsObject() AndAlso TypeOf values(i) Is IDictionary(Of String, Object) Then
                    For Each member In CType(values(i), IDictionary(Of String, Object))
                        list(i).AsObject().Set(member.Key, JsValue.FromObject(Script, member.Value))
                    Next
                End If
            Next
            Return result
        End Function

        Private Function DocumentHash() As Integer Implements IDocument.GetHashCode
            Return GetHashCode()
        End Function

        Public ReadOnly Property Url As String Implements IDocument.Url
            Get
                Return Address
            End Get
        End Property

        Public Property Title As String Implements IDocument.Title
            Get
                Dim t As Element = FirstElement("title")
                Return If(t Is Nothing, "", t.InnerText)
            End Get
            Set(ByVal value As String)
                ' Setting the title throws in this stub, while a browser's document lets its title
                ' be set.
                Throw New NotSupportedException()
            End Set
        End Property

        Public ReadOnly Property Body As IElement Implements IDocument.Body
            Get
                Return FirstElement("body")
            End Get
        End Property

        Public ReadOnly Property DocumentElement As IElement Implements IDocument.DocumentElement
            Get
                Return FirstElement("html")
            End Get
        End Property

        Public Property Active As IElement Implements IDocument.Active
            Get
                Return If(_Active, Body)
            End Get
            Friend Set(ByVal value As IElement)
                _Active = value
            End Set
        End Property

        Public Function GetElementById(ByVal id As String) As IElement Implements IDocument.GetElementById
            Return CType(Wrap(Html.Descendants().FirstOrDefault(Function(n) n.Id = id)), Element)
        End Function

        Public Function GetElementsByTagName(ByVal name As String) As IElementCollection Implements IDocument.GetElementsByTagName
            Return New ElementCollection(Me, Html.Descendants(name.ToLowerInvariant()))
        End Function

        Public Function CreateElement(ByVal tagName As String) As IElement Implements IDocument.CreateElement
            Return CType(Wrap(Html.OwnerDocument.CreateElement(tagName)), Element)
        End Function

        Public Event LoadStopped As EventHandler Implements IDocument.LoadStopped

        Public Function CreateAttribute(ByVal name As String) As IAttribute Implements IDocument.CreateAttribute
            Throw New NotSupportedException()
        End Function

        ''' <summary>
        ''' Finding the element at a point throws here; a browser's document answers with the
        ''' element under that point.
        ''' </summary>
        Public Function GetElement(ByVal x As Integer, ByVal y As Integer) As IElement Implements IDocument.GetElement
            Throw New NotSupportedException()
        End Function

        Public Sub Write(ByVal text As String) Implements IDocument.Write
            ' Writing to the document throws in this stub, while a browser's document.write
            ' inserts the text into the page.
            Throw New NotSupportedException()
        End Sub

        Public ReadOnly Property Domain As String Implements IDocument.Domain
            Get
                Return New Uri(Address).Host
            End Get
        End Property

        ''' <summary>
        ''' Starts as utf-8 whatever the page declares, where a browser reports the charset the page
        ''' was read in.
        ''' </summary>
        Public Property Charset As String = "utf-8" Implements IDocument.Charset
        Public Property Cookie As String = "" Implements IDocument.Cookie
        Public Property ActiveLinkColor As String = "" Implements IDocument.ActiveLinkColor
        Public Property BackColor As String = "" Implements IDocument.BackColor
        Public Property Background As String = "" Implements IDocument.Background
        Public Property ForeColor As String = "" Implements IDocument.ForeColor
        Public Property LinkColor As String = "" Implements IDocument.LinkColor
        Public Property VisitedLinkColor As String = "" Implements IDocument.VisitedLinkColor

        ''' <summary>
        ''' Gives every a element in this stub; in a browser's DOM, anchors holds only a elements
        ''' with a name attribute.
        ''' </summary>
        Public ReadOnly Property Anchors As IElementCollection Implements IDocument.Anchors
            Get
                Return GetElementsByTagName("a")
            End Get
        End Property

        ''' <summary>
        ''' Gives every a element here, while a browser's links holds a and area elements that have
        ''' an href.
        ''' </summary>
        Public ReadOnly Property Links As IElementCollection Implements IDocument.Links
            Get
                Return GetElementsByTagName("a")
            End Get
        End Property

        Public ReadOnly Property Applets As IElementCollection Implements IDocument.Applets
            Get
                Return GetElementsByTagName("applet")
            End Get
        End Property

        Public ReadOnly Property Forms As IElementCollection Implements IDocument.Forms
            Get
                Return GetElementsByTagName("form")
            End Get
        End Property

        Public ReadOnly Property Images As IElementCollection Implements IDocument.Images
            Get
                Return GetElementsByTagName("img")
            End Get
        End Property

        ''' <summary>
        ''' Always Nothing in this stub, even when the page has a doctype, unlike a browser's
        ''' document.
        ''' </summary>
        Public ReadOnly Property DocType As IDocumentType Implements IDocument.DocType
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Implementation As IDOMImplementation Implements IDocument.Implementation
            Get
                Throw New NotSupportedException()
            End Get
        End Property

        Public ReadOnly Property Stylesheets As IStylesheetList Implements IDocument.Stylesheets
            Get
                Throw New NotSupportedException()
            End Get
        End Property

        ''' <summary>
        ''' Always Nothing in this stub, whereas a loaded page in a browser has a window.
        ''' </summary>
        Public ReadOnly Property Window As IWindow Implements IDocument.Window
            Get
                Return Nothing
            End Get
        End Property
    End Class

End Namespace
