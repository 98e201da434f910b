' Stand-in for Internet Explorer's page engine, which is not to be had here. Mono's
' System.Windows.Forms.WebBrowser loads it as its engine when MONO_BROWSER_ENGINE=webkit and this
' assembly (mono-webkit.dll) lies beside the program. It loads pages from files, file:// and
' http(s) addresses and about:blank, holds them as an HtmlAgilityPack DOM, runs their inline
' scripts in Jint, and shows the page's text in the browser's area. Nothing is rendered.
Imports System.Windows.Forms
Imports Mono.WebBrowser
Imports Mono.WebBrowser.DOM

Namespace Mono.WebKit

    ''' <summary>
    ''' The engine: every member of Mono.WebBrowser.IWebBrowser but the event CreateNewWindow,
    ''' which Visual Basic cannot declare (its delegate returns a value); WebBrowserProxy hands
    ''' the engine to Mono as an IWebBrowser.
    ''' </summary>
    Public Class Engine
        Implements INavigation

        Private Host As Control
        Private View As Label
        Private Page As Document
        Private ReadOnly Pending As New List(Of Action)

        Public Sub New()
            Page = New Document(Me, "about:blank", "")
        End Sub

        Public Event LoadStarted As LoadStartedEventHandler
        Public Event LoadCommited As LoadCommitedEventHandler
        Public Event ProgressChanged As ProgressChangedEventHandler
        Public Event LoadFinished As LoadFinishedEventHandler
        Public Event Alert As AlertEventHandler
        Public Event ContextMenuShown As ContextMenuEventHandler
        Public Event Focus As EventHandler
        Public Event KeyDown As NodeEventHandler
        Public Event KeyPress As NodeEventHandler
        Public Event KeyUp As NodeEventHandler
        Public Event MouseClick As NodeEventHandler
        Public Event MouseDoubleClick As NodeEventHandler
        Public Event MouseDown As NodeEventHandler
        Public Event MouseEnter As NodeEventHandler
        Public Event MouseLeave As NodeEventHandler
        Public Event MouseMove As NodeEventHandler
        Public Event MouseUp As NodeEventHandler
        Public Event NavigationRequested As NavigationRequestedEventHandler
        Public Event SecurityChanged As SecurityChangedEventHandler
        Public Event StatusChanged As StatusChangedEventHandler

        ''' <summary>Mono's WebBrowser hands its own window: pages show in a label inside it.</summary>
        Public Function Load(ByVal handle As IntPtr, ByVal width As Integer, ByVal height As Integer) As Boolean
            Host = Control.FromHandle(handle)
            View = New Label With {.Dock = DockStyle.Fill, .BackColor = Drawing.Color.White, .Text = ShownText()}
            Host.Controls.Add(View)
            For Each action As Action In Pending
                Host.BeginInvoke(action)
            Next
            Pending.Clear()
            Return True
        End Function

        ''' <summary>The ObjectForScripting that the host set on Mono's WebBrowser.</summary>
        Friend ReadOnly Property ObjectForScripting As Object
            Get
                Return CType(Host, System.Windows.Forms.WebBrowser).ObjectForScripting
            End Get
        End Property

        ''' <summary>Runs the action on the UI thread once the call that asked for it has returned.</summary>
        Private Sub Post(ByVal action As Action)
            If Host Is Nothing Then Pending.Add(action) Else Host.BeginInvoke(action)
        End Sub

        Private Function ShownText() As String
            Return If(Page.Body Is Nothing, "", Page.Body.InnerText.Trim())
        End Function

        ''' <summary>
        ''' Raises the load events of a page already parsed, after running its scripts. Mono's
        ''' WebBrowser raises Navigating from LoadStarted with its own arguments and does not hand
        ''' their Cancel back: a handler added last reads it, and a cancelled page is not loaded.
        ''' </summary>
        Private Sub Finish(ByVal shown As Document)
            Dim cancelled As Boolean = False
            Dim readCancel As WebBrowserNavigatingEventHandler = Sub(sender, e) cancelled = e.Cancel
            AddHandler CType(Host, System.Windows.Forms.WebBrowser).Navigating, readCancel
            RaiseEvent LoadStarted(Me, New LoadStartedEventArgs(shown.Url, ""))
            RemoveHandler CType(Host, System.Windows.Forms.WebBrowser).Navigating, readCancel
            If cancelled Then Return
            RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(shown.Url))
            Page = shown
            Page.RunScripts()
            If View IsNot Nothing Then View.Text = ShownText()
            RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs(100, 100))
            RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(shown.Url))
        End Sub

        ''' <summary>HTML set as the document's text (DocumentText): shown as about:blank.</summary>
        Friend Sub ShowText(ByVal html As String)
            Dim shown As New Document(Me, "about:blank", html)
            Page = shown
            Post(Sub() Finish(shown))
        End Sub

        Public Sub Go(ByVal url As String) Implements INavigation.Go
            Post(Sub() Finish(New Document(Me, Address(url), Fetch(url))))
        End Sub

        ''' <summary>The address as an absolute URI; a local path, even with backslashes, becomes file://.</summary>
        Friend Shared Function Address(ByVal url As String) As String
            Dim parsed As Uri = Nothing
            If Uri.TryCreate(url, UriKind.Absolute, parsed) AndAlso Not parsed.IsFile Then Return parsed.AbsoluteUri
            Return New Uri(IO.Path.GetFullPath(url.Replace("\"c, "/"c).Replace("file:///", "/"))).AbsoluteUri
        End Function

        Private Shared Function Fetch(ByVal url As String) As String
            Try
                Return Download(New Uri(Address(url)))
            Catch ex As System.Exception
                Return String.Format("<html><head><title>{0}</title></head><body>{1}</body></html>", ex.GetType().Name, Net.WebUtility.HtmlEncode(ex.Message))
            End Try
        End Function

        ''' <summary>The text at the address; throws when it can't be had.</summary>
        Friend Shared Function Download(ByVal target As Uri) As String
            If target.IsFile Then Return IO.File.ReadAllText(target.LocalPath)
            If target.Scheme = "about" Then Return ""
            Using client As New Net.WebClient()
                client.Encoding = Text.Encoding.UTF8
                Return client.DownloadString(target)
            End Using
        End Function

        Public Sub Reload() Implements INavigation.Reload
            If Page.Url = "about:blank" Then ShowText(Page.Source) Else Go(Page.Url)
        End Sub

        ''' <summary>
        ''' Mono's Refresh(IfExpired), which Control.OnEnabledChanged calls, arrives as None: a page
        ''' held here never expires, so only Proxy (Normal) and Full (Completely) reload it. Mono's
        ''' Refresh has already marked its document as not ready: None marks it ready again.
        ''' </summary>
        Public Sub Reload(ByVal option1 As ReloadOption) Implements INavigation.Reload
            If option1 <> ReloadOption.None Then
                Reload()
            ElseIf Host IsNot Nothing Then
                GetType(WebBrowserBase).GetField("documentReady", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Host, True)
            End If
        End Sub

        Public Sub Go(ByVal url As String, ByVal flags As LoadFlags) Implements INavigation.Go
            Go(url)
        End Sub

        Public ReadOnly Property Document As IDocument
            Get
                Return Page
            End Get
        End Property

        Public ReadOnly Property Navigation As INavigation
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Initialized As Boolean
            Get
                Return True
            End Get
        End Property

        Public Property Offline As Boolean

        Public ReadOnly Property Window As IWindow
            Get
                Return Nothing
            End Get
        End Property

        Public Sub ExecuteScript(ByVal script As String)
            Page.InvokeScript(script)
        End Sub

        Public Sub Render(ByVal html As String)
            ShowText(html)
        End Sub

        Public Sub Render(ByVal html As String, ByVal uri As String, ByVal contentType As String)
            ShowText(html)
        End Sub

        Public Sub Render(ByVal data As Byte())
            ShowText(Text.Encoding.UTF8.GetString(data))
        End Sub

        Public Sub Activate()
        End Sub

        Public Sub Deactivate()
        End Sub

        Public Sub FocusIn(ByVal focus As FocusOption)
        End Sub

        Public Sub FocusOut()
        End Sub

        Public Sub Resize(ByVal width As Integer, ByVal height As Integer)
        End Sub

        Public Sub Shutdown()
        End Sub

        Public ReadOnly Property CanGoBack As Boolean Implements INavigation.CanGoBack
        Public ReadOnly Property CanGoForward As Boolean Implements INavigation.CanGoForward
        Public ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount

        Public Function Back() As Boolean Implements INavigation.Back
            Return False
        End Function

        Public Function Forward() As Boolean Implements INavigation.Forward
            Return False
        End Function

        Public Sub Go(ByVal index As Integer) Implements INavigation.Go
            Throw New NotSupportedException()
        End Sub

        Public Sub Go(ByVal index As Integer, ByVal relative As Boolean) Implements INavigation.Go
            Throw New NotSupportedException()
        End Sub

        Public Sub Home() Implements INavigation.Home
            Go("about:blank")
        End Sub

        Public Sub [Stop]() Implements INavigation.Stop
        End Sub
    End Class

End Namespace
