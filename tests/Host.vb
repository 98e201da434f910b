Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Test host: a shown form holding one WebBrowserNet, as a host program holds it, writing down
''' each event the control raises.
''' </summary>
Public Class Host
    Implements IDisposable

    Public ReadOnly Form As New Form
    Public WithEvents Browser As WebBrowserNet
    Public ReadOnly Events As New List(Of String)
    ''' <summary>
    ''' Handed back as Cancel from every ButtonDirectClick.
    ''' </summary>
    Public CancelDirect As Boolean
    ''' <summary>
    ''' Keeps the GanttData of the latest TaskDblClick.
    ''' </summary>
    Public LastTask As GanttData

    Public Sub New()
        Browser = New WebBrowserNet
        Form.Size = New Size(900, 650)
        Browser.Dock = DockStyle.Fill
        Form.Controls.Add(Browser)
        ' Showing the form and pumping messages once creates the control's handles and child
        ' controls before a test uses them.
        Form.Show()
        Application.DoEvents()
    End Sub

    ''' <summary>A child control of the WebBrowserNet, found by its designer name.</summary>
    Public Function Part(Of T As Control)(ByVal name As String) As T
        ' Find searches all descendants; index 0 throws when the name is absent, so a renamed part
        ' fails the test at the lookup.
        Return CType(Browser.Controls.Find(name, True)(0), T)
    End Function

    Public ReadOnly Property Tabs As TabControl
        Get
            Return Part(Of TabControl)("tabControl_webBrowsers")
        End Get
    End Property

    Public Function Count(ByVal prefix As String) As Integer
        ' Prefix match, so every entry starting with the prefix counts, whatever its arguments.
        Return Events.Where(Function(e) e.StartsWith(prefix)).Count()
    End Function

    ''' <summary>Pumps the message loop until the condition holds; False after the time limit.</summary>
    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        ' Messages are pumped on each round because page loads and the control's events arrive on
        ' this UI thread; with the default 10 seconds and 5 ms sleeps, that is roughly 2000 checks
        ' at most.
        Do Until condition()
            If DateTime.Now > limit Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return True
    End Function

    ''' <summary>Runs the action and waits for the page it loads.</summary>
    Public Sub Load(ByVal action As Action)
        ' The count is taken before the action, so a PageLoaded raised during the action itself
        ' still counts.
        Dim loaded As Integer = Count("PageLoaded")
        action()
        Assert.True(WaitFor(Function() Count("PageLoaded") > loaded), "no PageLoaded")
    End Sub

    Public Sub ShowHtml(ByVal html As String)
        Load(Sub() Browser.SetDocumentHtml(html))
    End Sub

    ''' <summary>A page with the title as its title and text.</summary>
    Public Shared Function Page(ByVal title As String) As String
        Return String.Format("<html><head><title>{0}</title></head><body>{0}</body></html>", title)
    End Function

    ''' <summary>A new folder of its own for a test's files.</summary>
    Public Shared Function NewFolder() As String
        ' A GUID name gives each test a folder no other test shares.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
        Form.Dispose()
    End Sub

    Private Sub Browser_FocusOnCtrl(sender As String) Handles Browser.FocusOnCtrl
        Events.Add("FocusOnCtrl(" & sender & ")")
    End Sub
    Private Sub Browser_PageLoaded() Handles Browser.PageLoaded
        Events.Add("PageLoaded")
    End Sub
    Private Sub Browser_InvalidSiteConfiance(ErrorMsg As String) Handles Browser.InvalidSiteConfiance
        Events.Add("InvalidSiteConfiance(" & ErrorMsg & ")")
    End Sub
    Private Sub Browser_ClickFocus(Context As String, Focus As String) Handles Browser.ClickFocus
        Events.Add("ClickFocus(" & Context & "," & Focus & ")")
        ' Setting RetClickFocus inside the handler is how the host answers the page; the script
        ' reads the value back from the object it sent.
        Browser.RetClickFocus = "back to " & Focus
    End Sub
    Private Sub Browser_TaskUpdated(Context As String, ByRef Focus As GanttData) Handles Browser.TaskUpdated
        Events.Add("TaskUpdated(" & Context & "," & Focus.focus & ")")
    End Sub
    Private Sub Browser_TaskDblClick(Context As String, ByRef Focus As GanttData) Handles Browser.TaskDblClick
        Events.Add("TaskDblClick(" & Context & ")")
        LastTask = Focus
    End Sub
    Private Sub Browser_BodyDblClick(InnertText As String, InnertHTML As String, IDElement As String, TagElement As String, IDParent As String, TagParent As String, SelectedText As String) Handles Browser.BodyDblClick
        ' String.Join takes the values as its ParamArray; the inner HTML and selected text are
        ' left out of the entry.
        Events.Add(String.Join(",", "BodyDblClick(" & InnertText, IDElement, TagElement, IDParent, TagParent & ")"))
    End Sub
    Private Sub Browser_BodyMouseUp(SelectedText As String) Handles Browser.BodyMouseUp
        Events.Add("BodyMouseUp(" & SelectedText & ")")
    End Sub
    Private Sub Browser_ButtonDirectClick(Ordre As String, ValeurCapture As String, ByRef Cancel As Boolean, BigRetMsg As String) Handles Browser.ButtonDirectClick
        Events.Add("ButtonDirectClick(" & Ordre & ")")
        ' Cancel is ByRef, so this value goes back to the control.
        Cancel = CancelDirect
    End Sub
End Class

''' <summary>A small web server on 127.0.0.1 serving the pages a test gives it.</summary>
Public Class PageServer
    Implements IDisposable

    Public ReadOnly Pages As New Dictionary(Of String, String)
    Public ReadOnly Port As Integer
    Private ReadOnly Listener As New HttpListener

    Public Sub New()
        ' Port 0 makes the system choose a free loopback port; the probe is stopped at once so
        ' HttpListener can bind that number.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", Port))
        Listener.Start()
        Listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Public Function Url(ByVal path As String) As String
        Return String.Format("http://127.0.0.1:{0}/{1}", Port, path)
    End Function

    Private Sub Answer(ByVal result As IAsyncResult)
        ' Stop completes the pending accept through this callback; returning here avoids calling
        ' EndGetContext on a stopped listener.
        If Not Listener.IsListening Then Return
        Dim context As HttpListenerContext = Listener.EndGetContext(result)
        ' The next accept is queued before this request is answered, so later requests are served
        ' as well.
        Listener.BeginGetContext(AddressOf Answer, Nothing)
        Dim page As String = Nothing
        ' The key is the path without its leading slash or query, so a.html?x=1 finds a.html; a
        ' missing page gets 404 with an empty body.
        If Not Pages.TryGetValue(context.Request.Url.AbsolutePath.TrimStart("/"c), page) Then context.Response.StatusCode = 404 : page = ""
        Dim body As Byte() = Text.Encoding.UTF8.GetBytes(page)
        context.Response.OutputStream.Write(body, 0, body.Length)
        context.Response.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Stop()
    End Sub
End Class
