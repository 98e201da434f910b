' Hosts tabbed browsers inside a user control and handles its buttons, URL box, tab context menu
' and the calls made into it from page scripts. Callers outside the control number tabs from 1,
' and each method converts this to the 0-based TabPages index. Typing in the URL box only sets
' tb_UrlModified; the address is checked and loaded later, when the box is validated on losing
' focus, and only if siteConfiance accepts it. A timer compares the time now with LastClickTime to
' decide when ExecDblClick runs. The script methods add a script element to the HEAD of the
' current tab's document, adding jQuery first when asked.
Imports SHDocVw
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports mshtml
Imports System.Threading
Imports System.Text.RegularExpressions
Imports InteropUtility

Partial Public Class WebBrowserNet
    Inherits System.Windows.Forms.UserControl

#Region "Var Private"
#End Region

#Region "Var Global"


#End Region

#Region "Call from Javascript"
    ''' <summary>
    ''' Called from page script with an object whose focus member carries the task fields; every
    ''' field is read late-bound, so a focus object missing any of them makes the call throw.
    ''' </summary>
    Public Sub SendTaskDblClick(ByVal objs As Object)
        Dim IntvbCol As New CollInteropVB
        IntvbCol.Add(New CollInteropObjVB("id", objs.focus.id))
        IntvbCol.Add(New CollInteropObjVB("text", objs.focus.text))
        IntvbCol.Add(New CollInteropObjVB("start_date", objs.focus.start_date.ToString))
        IntvbCol.Add(New CollInteropObjVB("end_date", objs.focus.end_date.ToString))
        IntvbCol.Add(New CollInteropObjVB("duration", objs.focus.duration))
        IntvbCol.Add(New CollInteropObjVB("progress", objs.focus.progress))
        IntvbCol.Add(New CollInteropObjVB("open", objs.focus.open))
        IntvbCol.Add(New CollInteropObjVB("focus", objs.focus.focus))
        IntvbCol.Add(New CollInteropObjVB("parent", objs.focus.parent))

        ' The dates are copied as they come from the script object, not as text, so GanttData gets
        ' whatever value the script side passed.
        Dim MyGanttData As New GanttData
        With MyGanttData
            .id = objs.focus.id
            .text = objs.focus.text
            .start_date = objs.focus.start_date
            .end_date = objs.focus.end_date
            .duration = objs.focus.duration
            .progress = objs.focus.progress
            .open = objs.focus.open
            .focus = objs.focus.focus
            .parent = objs.focus.parent
        End With
        ' Hands the script's context and the filled task data to OnTaskDblClick.
        Call OnTaskDblClick(objs.context, MyGanttData)
    End Sub
#End Region

    ''' <summary>
    ''' Delegates to siteConfiance with BuildUrl as the address normalizer; BigRetMsg is written
    ''' only on failure, so on success the caller's string keeps its old value.
    ''' </summary>
    Public Function AddSiteConfiance(ByVal siteUrl As String, ByRef BigRetMsg As String) As Boolean
        Dim RetMsg As String = ""
        If siteConfiance.AddConfiance(siteUrl, RetMsg, AddressOf BuildUrl) = False Then

            BigRetMsg = RetMsg
            Return False
        Else
            Return True
        End If
    End Function


    ''' <summary>
    ''' Returns False without changing anything when _ShowStyle is 0. A tab below 1 is treated as
    ''' tab 1, so tab 0 acts on the first page, while a tab above TabCount returns False.
    ''' </summary>
    <ComVisible(True), Description("Affiche ou cahe un tab (base 1)")>
    Public Function TabVisible(ByVal tab As Integer, ByVal visible As Boolean) As Boolean


        If _ShowStyle = 0 Then
            Return False
        End If

        If tab < 1 Then tab = 1
        If tab <= Me.tabControl_webBrowsers.TabCount Then

            If visible Then
                Me.tabControl_webBrowsers.TabPages(tab - 1).Show()
            Else
                Me.tabControl_webBrowsers.TabPages(tab - 1).Hide()
            End If

            Return True
        Else
            Return False
        End If
    End Function

    Public ReadOnly Property DllVersion() As String
        Get
            Dim myVersion As Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
            Return myVersion.ToString
        End Get
    End Property
    Public ReadOnly Property DllMajorVersion() As String
        Get
            Dim myVersion As Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
            Return myVersion.Major.ToString
        End Get
    End Property
    Public ReadOnly Property DllMinorVersion() As String
        Get
            Dim myVersion As Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
            Return myVersion.Minor.ToString
        End Get
    End Property
    ''' <summary>
    ''' MajorRevision is the high 16 bits of the Revision number and MinorRevision the low 16, so
    ''' Revision 5 gives MajorRevision "0" and MinorRevision "5".
    ''' </summary>
    Public ReadOnly Property DllMajorRevision() As String
        Get
            Dim myVersion As Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
            Return myVersion.MajorRevision.ToString
        End Get
    End Property
    Public ReadOnly Property DllMinorRevision() As String
        Get
            Dim myVersion As Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
            Return myVersion.MinorRevision.ToString
        End Get
    End Property
    Public ReadOnly Property DllBuild() As String
        Get
            Dim myVersion As Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
            Return myVersion.Build.ToString
        End Get
    End Property

    ''' <summary>
    ''' FullName is the display name, which includes the version, culture and public key token, not
    ''' just the simple name returned by DllName.
    ''' </summary>
    Public ReadOnly Property DllFullName() As String
        Get
            Return System.Reflection.Assembly.GetExecutingAssembly.FullName
        End Get
    End Property
    Public ReadOnly Property DllName() As String
        Get
            Return System.Reflection.Assembly.GetExecutingAssembly.GetName.Name
        End Get
    End Property
    Public ReadOnly Property DllCodeBase() As String
        Get
            Return System.Reflection.Assembly.GetExecutingAssembly.GetName.CodeBase
        End Get
    End Property

    ''' <summary>
    ''' Stores the flag, then sets every tab's browser to suppress script errors when the flag is
    ''' False. The function always returns Nothing.
    ''' </summary>
    Public Function SetDebugState(ByVal Show As Boolean) As Object
        Dim ErrMsg As String = ""

        Select Case Show
            Case False
                _ShowErrorScript = False
            Case True
                _ShowErrorScript = True
            Case Else
                _ShowErrorScript = False
        End Select

        For Each t As TabPage In tabControl_webBrowsers.TabPages
            Dim wb As ExtendedWebBrowser = Nothing
            GetBrowserInTab(t, wb, ErrMsg)

            wb.ScriptErrorsSuppressed = Not _ShowErrorScript
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Gives the current tab's HTML source, or an empty string when no current browser can be
    ''' found.
    ''' </summary>
    <ComVisible(True)>
    Public ReadOnly Property DocumentText As String
        Get
            Dim br As ExtendedWebBrowser = Nothing
            Dim erremsg As String = ""
            If GetCurrentBrowser(br, erremsg) Then
                Return br.DocumentText
            End If

            Return String.Empty

        End Get
    End Property

    ''' <summary>
    ''' An empty or null caption returns False before anything changes. Otherwise the page text is
    ''' set first, and the browser's TabTitle follows only when a browser is found in that tab. True
    ''' is returned in both cases.
    ''' </summary>
    Public Function TabCaption(ByVal tab As Integer, ByVal caption As String) As Boolean
        Dim ErrMsg As String = ""

        If tab < 1 Then tab = 1
        If tab <= Me.tabControl_webBrowsers.TabCount Then

            If String.IsNullOrEmpty(caption) Then Return False
            Me.tabControl_webBrowsers.TabPages(tab - 1).Text = caption

            Dim br As ExtendedWebBrowser = Nothing
            If GetBrowserInTab(tab - 1, br, ErrMsg, False) Then
                br.TabTitle = caption
            End If

            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Clamps the tab at both ends: with 3 tabs, tab 0 reads tab 1 and tab 10 reads tab 3.
    ''' </summary>
    Public Function GetTabCaption(ByVal tab As Integer) As String
        Dim ErrMsg As String = ""
        If tab < 1 Then tab = 1
        If tab <= Me.tabControl_webBrowsers.TabCount Then
        Else
            tab = Me.tabControl_webBrowsers.TabCount
        End If
        ' A null page text comes back as "", so callers never receive Nothing.
        If String.IsNullOrEmpty(Me.tabControl_webBrowsers.TabPages(tab - 1).Text) Then Return ""
        Return Me.tabControl_webBrowsers.TabPages(tab - 1).Text
    End Function


    ''' <summary>
    ''' Resizes the whole control; any exception is caught and its message is returned in BigRetMsg
    ''' after the "Err Retaille : " prefix.
    ''' </summary>
    <ComVisible(True)>
    Public Function ReTaille(ByVal width As Integer, ByVal height As Integer, ByRef BigRetMsg As String) As Boolean
        Try
            Dim myNewSize As New Size(width, height)
            Me.Size = myNewSize
            Return True
        Catch ex As Exception
            BigRetMsg = String.Format("Err Retaille : {0}", ex.Message)
            Return False
        End Try
    End Function


#Region "Navigation"
    ''' <summary>
    ''' Reloads by replaying the current history entry rather than asking the browser to refresh.
    ''' Stored HTML goes back through SetDocumentHtml and an address goes through SetUrl with its
    ''' FromExternal flag, both on the selected tab in 1-based form.
    ''' </summary>
    Private Sub bt_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Refresh.Click
        Dim wb As ExtendedWebBrowser = Nothing
        Dim erremsg As String = ""
        If GetCurrentBrowser(wb, erremsg) Then
            Dim ThePage As HistoryInfo = Nothing
            If wb.GetCurrent(ThePage) Then
                If ThePage.IsHTML Then
                    SetDocumentHtml(ThePage.HistoryContent, Me.tabControl_webBrowsers.SelectedIndex + 1, False)
                Else
                    SetUrl(ThePage.HistoryContent, Me.tabControl_webBrowsers.SelectedIndex + 1, ThePage.FromExternal, False)
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' True when the string holds at least one ASCII letter anywhere: "123a" gives True and "123"
    ''' gives False.
    ''' </summary>
    Private Function isOneLetter(ByVal Str As String) As Boolean
        Dim RegExp As New Regex("[a-zA-Z]")
        Return RegExp.IsMatch(Str)
    End Function

#End Region

#Region "Tab"

    Private Sub tabControl_webBrowsers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabControl_webBrowsers.SelectedIndexChanged
    End Sub
    ''' <summary>
    ''' Strips bold and italic from every page's font while keeping the control's other style bits,
    ''' then gives page idx (0-based) bold, italic and a blue ForeColor. With an underlined base
    ''' font, the other pages stay underlined and idx becomes underline, bold and italic. Only the
    ''' font is reset on the other pages.
    ''' </summary>
    Private Sub InitTabBold(ByVal idx As Integer)
        Dim tfont As System.Drawing.FontStyle = Me.tabControl_webBrowsers.Font.Style
        Dim f As System.Drawing.Font = Me.tabControl_webBrowsers.Font
        For Each tb As TabPage In Me.tabControl_webBrowsers.TabPages
            tb.Font = New Font(f, tfont And Not FontStyle.Bold And Not FontStyle.Italic)
            tb.Refresh()
        Next
        Me.tabControl_webBrowsers.TabPages(idx).Font = New Font(f, tfont Or FontStyle.Bold Or FontStyle.Italic)
        Me.tabControl_webBrowsers.TabPages(idx).ForeColor = Color.Blue


    End Sub
#End Region

#Region "TB URL"

    Private Sub tb_Url_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tb_Url.KeyDown
        ' Keys.Enter and Keys.Return have the same value. Moving focus away from the box is what
        ' fires its Validating handler, where the typed address is checked and loaded.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            Me.tabControl_webBrowsers.Focus()
        ElseIf e.KeyCode = Keys.Tab Then

        End If
    End Sub

    Private Sub tb_Url_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb_Url.TextChanged
        ' Only text changed while the box has focus counts as a user edit; text set while the box
        ' lacks focus leaves the flag alone.
        If tb_Url.Focused Then
            tb_UrlModified = True
        End If
    End Sub

#End Region


#Region "chxPopup"

#End Region

#Region "  Tab Management"
    Private Sub bt_add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_add.Click
        Me.AddNewTab(False)
    End Sub

#End Region

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MessageBox.Show(String.Format("{0}", _JavaNewTab))
    End Sub

    ''' <summary>
    ''' Takes a 1-based index and shows that tab's ScriptErrorsSuppressed value; an index out of
    ''' range does nothing.
    ''' </summary>
    Public Sub TestShowErrorScript(ByVal index As Integer)
        Dim TheBrowser As ExtendedWebBrowser = Nothing
        Dim ErrorMsg As String = ""
        If index > 0 And index <= Me.tabControl_webBrowsers.TabCount Then
            If GetBrowserInTab(Me.tabControl_webBrowsers.TabPages(index - 1), TheBrowser, ErrorMsg) Then
                MessageBox.Show(String.Format("{0}", TheBrowser.ScriptErrorsSuppressed))
            End If
        End If

    End Sub
    Private Function TheBrowser_ClickCient() As Boolean
        MessageBox.Show("yyyy")
        Return True

    End Function


    Private Sub TabPage1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        MessageBox.Show("yyyy")
    End Sub

#Region "Event Call"
    Private Sub WebBrowserNet_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize


    End Sub
#End Region

#Region "TextBox TextRange"
    Private Function IsAtWordEnd() As Boolean

    End Function
    ''' <summary>
    ''' Widens the range one character to the left and returns its first character. The caller's
    ''' range stays widened afterwards.
    ''' </summary>
    Private Function PreviousChar(ByVal MyRange As mshtml.IHTMLTxtRange) As String
        MyRange.moveStart("character", -1)
        Return MyRange.text.Substring(0, 1)
    End Function
    ''' <summary>
    ''' Widens the range one character to the right and returns its last character, again leaving
    ''' the range widened.
    ''' </summary>
    Private Function NextChar(ByVal MyRange As mshtml.IHTMLTxtRange) As String
        MyRange.moveEnd("character", 1)
        Return MyRange.text.Substring(MyRange.text.Length - 1)
    End Function
#End Region

    Private Sub Document_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.HtmlElementEventArgs)


    End Sub
#Region "Timer Double clic"


    Private Sub TheTimerDblClick_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TheTimerDblClick.Tick
        ' Milliseconds since the start of the current hour: at 12:05:03.250 this is 5*60000 +
        ' 3*1000 + 250 = 303250.
        Dim CurrentTime As Integer = ((DateTime.Now.Minute * 60) * 1000) + (DateTime.Now.Second * 1000) + (DateTime.Now.Millisecond)
        ' Past the hour since the click, the time is counted on from the click's hour.
        If CurrentTime < LastClickTime Then CurrentTime += 3600000
        ' Example: a click at minute 59, 59.900 s stores 3599900; a tick at 00:00.100 gives 100,
        ' which becomes 3600100, so 200 ms have passed. Once the gap exceeds _TimerDblClick, the
        ' timer is stopped before ExecDblClick so the action runs once; until then each tick only
        ' pumps messages.
        If CurrentTime - LastClickTime > _TimerDblClick Then
            TheTimerDblClick.[Stop]()
            TheTimerDblClick.Enabled = False
            ExecDblClick()

        Else
            Application.DoEvents()
        End If
    End Sub
    Private Sub WebBrowser1_KeyDown()

    End Sub
    Private Sub Browser_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.HtmlElementEventArgs)


    End Sub

    Private Sub Browser_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.HtmlElementEventArgs)
    End Sub
#End Region

#Region "Focus"
    Private Sub tb_Url_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb_Url.Validated

    End Sub
    ''' <summary>
    ''' Runs when focus leaves the URL box and acts only after a user edit. The flag is cleared
    ''' first, so a second validation without a new edit does nothing.
    ''' </summary>
    Private Sub tb_Url_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tb_Url.Validating

        If tb_UrlModified = False Then Exit Sub
        tb_UrlModified = False
        Dim RetMsg As String = ""

        Dim TheResultUrl As String = CType(sender, TextBox).Text
        ' BuildUrl is applied to the text before it is parsed and checked.
        BuildUrl(TheResultUrl)

        Try
            ' An address that Uri cannot parse cancels validation with no message, so focus stays
            ' in the box.
            Dim MyUri As New Uri(TheResultUrl)
        Catch ex As Exception
            e.Cancel = True
            Exit Sub
        End Try
        Dim NotTrusted As Boolean
        ' NotTrusted is True when the address is not on the trusted list. Setting Cancel to it
        ' keeps focus in the box after the message is shown.
        NotTrusted = (siteConfiance.IsConfiance(TheResultUrl, RetMsg, AddressOf BuildUrl) = False)
        If NotTrusted Then
            OnInvalidSiteConfiance(RetMsg)
            Cursor = Cursors.Default
            e.Cancel = NotTrusted
        Else
            ' A trusted address is loaded in the selected tab (1-based), and the processed text is
            ' written back into the box.
            SetUrl(TheResultUrl, Me.tabControl_webBrowsers.SelectedIndex + 1, False, True)
            tb_Url.Text = TheResultUrl
        End If

    End Sub

    Private Sub TheBrowser_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Each focus handler reports a fixed name for its control to OnFocusOnCtrl.
        OnFocusOnCtrl("BROWSER")
    End Sub
    Private Sub bt_Param_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_Param.Enter
        OnFocusOnCtrl("PARAM")
    End Sub
    Private Sub bt_chxNewTab_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_chxNewTab.Enter
        OnFocusOnCtrl("CHXNEWTAB")
    End Sub
    Private Sub bt_DeleteTab_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_DeleteTab.Enter
        OnFocusOnCtrl("DELETE")
    End Sub

    Private Sub bt_Back_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_Back.Enter
        OnFocusOnCtrl("BACK")
    End Sub

    Private Sub bt_Forward_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_Forward.Enter
        OnFocusOnCtrl("FORWARD")
    End Sub
#End Region

#Region "Tab case"

    ''' <summary>
    ''' Finds the tab whose header contains the screen point saved at the right-click, converted to
    ''' tab control coordinates.
    ''' </summary>
    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        'Find the tab which the coordinates are within
        Dim tabsNumber As Integer = tabControl_webBrowsers.TabCount
        For i As Integer = 0 To tabsNumber - 1
            Dim r As Rectangle = tabControl_webBrowsers.GetTabRect(i)
            If r.Contains(tabControl_webBrowsers.PointToClient(_LastClickPosition)) Then
                Me.RemoveTab(i)
                ' Setting i to the count ends the loop after the first match, since Next then
                ' steps past the upper bound.
                i = tabsNumber
            End If
        Next

    End Sub

    Private Sub tabControl_webBrowsers_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tabControl_webBrowsers.MouseClick
        ' With a single tab the menu never opens, so the last tab cannot be closed this way.
        If tabControl_webBrowsers.TabCount = 1 Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' Saves the screen position for CloseToolStripMenuItem_Click, which uses it to work
            ' out which tab was clicked.
            _LastClickPosition = Cursor.Position
            ContextMenuStrip1.Show(_LastClickPosition)
        End If
    End Sub
#End Region

#Region "Script From Another encoding"

#End Region

#Region "Script"
    ''' <summary>
    ''' When requested, adds jQuery before anything else so it precedes the linked script; a failure
    ''' there returns at once with its message. The script is added with src set to strLink and
    ''' appended to the first HEAD of the current document.
    ''' </summary>
    Public Function AddScriptLinked(ByVal strLink As String, ByVal scriptID As String, ByVal withJQuery As Boolean, ByRef BigRetMsg As String) As Boolean
        Dim ErrMsg As String = ""
        Dim TheBrowser As ExtendedWebBrowser = Nothing

        If withJQuery Then
            If Not AddJQueryScript(ErrMsg) Then
                BigRetMsg = ErrMsg
                Return False
            End If
        End If

        If GetCurrentBrowser(TheBrowser, ErrMsg) Then
            Try
                If IsNothing(TheBrowser.Document) Then
                    BigRetMsg = "No document Loaded"
                    Return False
                End If
                Dim TheDoc As mshtml.IHTMLDocument2 = CType(TheBrowser.Document.DomDocument, mshtml.IHTMLDocument2)
                Dim TheHeads As Object = CObj(TheDoc).GetElementsByTagName("HEAD")
                If IsNothing(TheHeads) Then
                    BigRetMsg = "AddScriptLinked : No Head Tag"
                    Return False
                End If
                If TheHeads.length = 0 Then
                    BigRetMsg = "ScriptExist : No Head Tag"
                    Return False
                End If
                ' When an element with scriptID already exists nothing is added and True is still
                ' returned, so repeated calls with the same id add the script only once.
                If Not ScriptExist(scriptID, ErrMsg) Then
                    Dim TheHead As mshtml.IHTMLElement = CType(TheHeads(0), mshtml.IHTMLElement)
                    Dim TheScript As mshtml.IHTMLElement = TheDoc.createElement("script")
                    TheScript.id = scriptID
                    TheScript.setAttribute("src", strLink, 1)
                    CObj(TheHead).AppendChild(TheScript)
                End If
                Return True
            Catch ex As Exception
                BigRetMsg = "AddScriptLinked : " & ex.Message
                Return False
            End Try
        Else
            BigRetMsg = ErrMsg
            Return False
        End If
    End Function

    ''' <summary>
    ''' Works like AddScriptLinked but puts strBloc inline as a text/javascript script.
    ''' </summary>
    Public Function AddScriptBloc(ByVal strBloc As String, ByVal scriptID As String, ByVal withJQuery As Boolean, ByRef BigRetMsg As String) As Boolean
        Dim ErrMsg As String = ""

        If withJQuery Then
            If Not AddJQueryScript(ErrMsg) Then
                BigRetMsg = ErrMsg
                Return False
            End If
        End If

        Dim TheBrowser As ExtendedWebBrowser = Nothing
        If GetCurrentBrowser(TheBrowser, ErrMsg) Then
            Try
                If IsNothing(TheBrowser.Document) Then
                    BigRetMsg = "No document Loaded"
                    Return False
                End If
                Dim TheDoc As mshtml.IHTMLDocument2 = CType(TheBrowser.Document.DomDocument, mshtml.IHTMLDocument2)
                Dim TheHeads As Object = CObj(TheDoc).GetElementsByTagName("HEAD")
                ' This case returns False without writing to BigRetMsg, so the caller's message
                ' keeps its previous value.
                If IsNothing(TheHeads) Then
                    Return False
                End If
                If TheHeads.length = 0 Then
                    BigRetMsg = "ScriptExist : No Head Tag"
                    Return False
                End If
                If Not ScriptExist(scriptID, ErrMsg) Then
                    Dim TheHead As mshtml.IHTMLElement = CType(TheHeads(0), mshtml.IHTMLElement)
                    Dim TheElement As mshtml.IHTMLElement = TheDoc.createElement("script")
                    Dim TheScript As mshtml.IHTMLScriptElement = CType(TheElement, mshtml.IHTMLScriptElement)
                    CObj(TheScript).id = scriptID
                    TheScript.text = strBloc
                    TheScript.type = "text/javascript"
                    CObj(TheHead).AppendChild(TheElement)
                End If
                Return True
            Catch ex As Exception
                BigRetMsg = "AddScriptBloc : " & ex.Message
                Return False
            End Try
        Else
            BigRetMsg = ErrMsg
            Return False
        End If
    End Function
#End Region

End Class
