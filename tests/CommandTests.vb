''' <summary>
''' Drives the command side of WebBrowserNet against one small page whose script functions record
''' what the control passes them. The commands covered are the EDIT direct button, the host
''' cancelling through ButtonDirectClick, SAVE to a file, page globals, email HTML, the print hooks,
''' focus reporting and body mouse-up. Each test builds a Host and loads the page with ShowHtml, so
''' the page has finished loading before any command runs. Results come either from the control's
''' return values and ByRef messages or from the Host's event log.
''' </summary>
Public Class CommandTests

    ''' <summary>
    ''' read evaluates any expression it is given, so a test can inspect the globals that the hooks
    ''' set; snpBeforePrint stores its argument in before and returns 'NO'.
    ''' </summary>
    Const Page As String = "<html><head><title>Edit me</title>" &
        "<script>function snpGetEmailHTML(a) { return '<p>' + a + '</p>'; }" &
        "function snpBeforePrint(a) { before = a; return 'NO'; } function snpAfterPrint(a) { after = a; }" &
        "function read(name) { return String(eval(name)); }</script>" &
        "</head><body id='b'><p id='p'>Text</p></body></html>"

    <Fact>
    Public Sub EditButtonMakesTheLoadedPageEditable()
        Using h As New Host
            h.ShowHtml(Page)
            h.Browser.ShowButtonDirect = True
            ' Bt_Right3 issues the EDIT order, which the host sees as ButtonDirectClick(EDIT); it
            ' is expected to set contentEditable on the body and to enable the other editing
            ' buttons checked below.
            h.Part(Of Button)("Bt_Right3").PerformClick()
            Dim editable As Boolean = False, msg As String = ""
            Assert.True(h.Browser.ISEditable(editable, msg))
            Assert.True(editable)
            Assert.Contains("ButtonDirectClick(EDIT)", h.Events)
            Assert.Equal("true", h.Browser.GetAttribute("b", "contentEditable"))
            For Each name As String In {"Bt_Right4", "Bt_Right5", "Bt_Right6", "Bt_Right8", "Button6", "Button1"}
                Assert.True(h.Part(Of Button)(name).Enabled, name)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub HostCancelInButtonDirectClickStopsTheCommand()
        Using h As New Host
            h.ShowHtml(Page)
            h.Browser.ShowButtonDirect = True
            ' Host copies CancelDirect into the ByRef Cancel of ButtonDirectClick, so the event is
            ' still logged but the page must stay read-only; editable starts True, so the False
            ' has to come from ISEditable.
            h.CancelDirect = True
            h.Part(Of Button)("Bt_Right3").PerformClick()
            Dim editable As Boolean = True, msg As String = ""
            h.Browser.ISEditable(editable, msg)
            Assert.False(editable)
            Assert.Contains("ButtonDirectClick(EDIT)", h.Events)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesThePageAndUnknownOrdersAreRefused()
        Using h As New Host
            h.ShowHtml(Page)
            Dim file As String = IO.Path.Combine(Host.NewFolder(), "saved.html")
            Dim msg As String = ""
            ' Apostrophes in the saved text are turned into double quotes before the check, so it
            ' holds whichever quote the serializer writes.
            Assert.True(h.Browser.ButtonCommand("SAVE", file, msg))
            Assert.Contains("<p id=""p"">Text</p>", IO.File.ReadAllText(file).Replace("'", """"))
            ' An order the control does not know returns False and puts "Invalid Ordre" in the
            ' ByRef message.
            Assert.False(h.Browser.ButtonCommand("NOTANORDER", "", msg))
            Assert.Equal("Invalid Ordre", msg)
        End Using
    End Sub

    <Fact>
    Public Sub GlobalVariablesEmailHtmlAndPrintScripts()
        Using h As New Host
            h.ShowHtml(Page)
            Dim ret As String = "", msg As String = ""
            Assert.True(h.Browser.AddGlobalVarOnScript("answer", "42"))
            Assert.True(h.Browser.RunScript("read", "answer", ret, msg))
            Assert.Equal("42", ret)
            Dim html As String = ""
            Assert.True(h.Browser.GetEmailHTML(html, msg, "mail"))
            Assert.Equal("<p>mail</p>", html)
            ' The second argument reaches snpBeforePrint; the 'NO' it returns is expected to stop
            ' the print, so snpAfterPrint never runs and after stays undefined.
            h.Browser.Print(False, "p1")
            h.Browser.RunScript("read", "before", ret, msg)
            Assert.Equal("p1", ret)
            h.Browser.RunScript("read", "typeof after", ret, msg)
            Assert.Equal("undefined", ret)
        End Using
    End Sub

    <Fact>
    Public Sub FocusEventsNameTheControlThatGotFocus()
        Using h As New Host
            h.Form.Activate()
            h.Part(Of Button)("bt_Refresh").Focus()
            ' takeFocus("url") must move focus to tb_Url; leaving bt_Refresh and then entering
            ' tb_Url are each expected to raise FocusOnCtrl, with the control named in upper case.
            h.Browser.takeFocus("url")
            ' Focus changes arrive as window messages, so they are pumped before the checks.
            Application.DoEvents()
            Assert.True(h.Part(Of TextBox)("tb_Url").Focused)
            Assert.Contains("FocusOnCtrl(REFRESH)", h.Events)
            Assert.Contains("FocusOnCtrl(URL)", h.Events)
        End Using
    End Sub

    <Fact>
    Public Sub MouseUpOnThePageBodyRaisesBodyMouseUp()
        Using h As New Host
            h.ShowHtml(Page)
            ' RaiseEvent fires the body's onmouseup handler without a real click; with nothing
            ' selected, the logged event carries an empty string.
            CType(h.Tabs.TabPages(0).Controls(0), ExtendedWebBrowser).Document.Body.RaiseEvent("onmouseup")
            Assert.Contains("BodyMouseUp()", h.Events)
        End Using
    End Sub

End Class
