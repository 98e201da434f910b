Imports DotNetActiveX

''' <summary>
''' Example host: one WebBrowserNet filling the form; every event it raises is written to standard
''' output. An address or file path given as argument is opened with SetUrl once the form shows.
''' </summary>
Public Class HostForm
    Inherits Form

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below can bind to the browser's events; the field
    ''' initializer creates it before the constructor body runs.
    ''' </summary>
    Private WithEvents Browser As New WebBrowserNet

    Public Sub New()
        Text = "DotNetActiveX example host"
        Size = New Drawing.Size(900, 650)
        ' Docking to Fill makes the browser take the whole client area of the 900 by 650 form once
        ' it is added to Controls.
        Browser.Dock = DockStyle.Fill
        Controls.Add(Browser)
    End Sub

    ''' <summary>
    ''' Shown is raised when the form is first displayed. Element 0 of GetCommandLineArgs is the
    ''' program itself, so args(1) is the first user argument, and any further arguments are
    ''' ignored.
    ''' </summary>
    Private Sub HostForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim args As String() = Environment.GetCommandLineArgs()
        If args.Length > 1 Then Browser.SetUrl(args(1))
    End Sub

    ''' <summary>
    ''' Writes the event name followed by its values, joined with ", " inside parentheses. For
    ''' example, Log("ClickFocus", "a", "b") prints "ClickFocus(a, b)", and Log("PageLoaded") prints
    ''' "PageLoaded()".
    ''' </summary>
    Private Shared Sub Log(ByVal name As String, ParamArray values As Object())
        Console.WriteLine("{0}({1})", name, String.Join(", ", values))
    End Sub

    Private Sub Browser_FocusOnCtrl(sender As String) Handles Browser.FocusOnCtrl
        Log("FocusOnCtrl", sender)
    End Sub
    Private Sub Browser_PageLoaded() Handles Browser.PageLoaded
        Log("PageLoaded")
    End Sub
    Private Sub Browser_InvalidSiteConfiance(ErrorMsg As String) Handles Browser.InvalidSiteConfiance
        Log("InvalidSiteConfiance", ErrorMsg)
    End Sub
    Private Sub Browser_ClickFocus(Context As String, Focus As String) Handles Browser.ClickFocus
        Log("ClickFocus", Context, Focus)
    End Sub
    Private Sub Browser_TaskUpdated(Context As String, ByRef Focus As GanttData) Handles Browser.TaskUpdated
        Log("TaskUpdated", Context, Focus)
    End Sub
    Private Sub Browser_TaskDblClick(Context As String, ByRef Focus As GanttData) Handles Browser.TaskDblClick
        Log("TaskDblClick", Context, Focus)
    End Sub
    Private Sub Browser_IsBusy(Busy As Boolean) Handles Browser.IsBusy
        Log("IsBusy", Busy)
    End Sub
    Private Sub Browser_BodyDblClick(InnertText As String, InnertHTML As String, IDElement As String, TagElement As String, IDParent As String, TagParent As String, SelectedText As String) Handles Browser.BodyDblClick
        Log("BodyDblClick", InnertText, InnertHTML, IDElement, TagElement, IDParent, TagParent, SelectedText)
    End Sub
    Private Sub Browser_BodyMouseUp(SelectedText As String) Handles Browser.BodyMouseUp
        Log("BodyMouseUp", SelectedText)
    End Sub
    ''' <summary>
    ''' Cancel is only logged and never set here, so the command is not cancelled from this host.
    ''' </summary>
    Private Sub Browser_ButtonDirectClick(Ordre As String, ValeurCapture As String, ByRef Cancel As Boolean, BigRetMsg As String) Handles Browser.ButtonDirectClick
        Log("ButtonDirectClick", Ordre, ValeurCapture, Cancel, BigRetMsg)
    End Sub
    Private Sub Browser_CheckEmulation(IEVersion As String, Emulation As String, Result As String) Handles Browser.CheckEmulation
        Log("CheckEmulation", IEVersion, Emulation, Result)
    End Sub

    ''' <summary>
    ''' Windows Forms and the hosted browser control need a single-threaded apartment;
    ''' Application.Run then runs the message loop until the form closes.
    ''' </summary>
    <STAThread>
    Public Shared Sub Main()
        Application.Run(New HostForm)
    End Sub
End Class
