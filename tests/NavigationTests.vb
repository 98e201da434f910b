''' <summary>
''' Checks how WebBrowserNet opens addresses: http pages from a local PageServer, MHT files through
''' copies in TempDirectory, new tabs, back/forward/refresh history, the trusted-sites file, the
''' parameters dialog and the address box. Each test pairs a Host with a PageServer when it needs
''' one, fills its Pages before loading, and waits for PageLoaded through Host.Load. Where a load
''' must not happen, Host.WaitFor with a one-second limit is expected to return False. Trusted sites
''' are a text file with one host per line, made by TrustFile, and every refusal appears as an
''' InvalidSiteConfiance entry in the Host's event log.
''' </summary>
Public Class NavigationTests

    ''' <summary>
    ''' Writes the hosts one per line in a new folder and returns the path, so a test can point
    ''' FileSiteConfiance at it and read it back.
    ''' </summary>
    Private Shared Function TrustFile(ByVal ParamArray hosts As String()) As String
        Dim file As String = IO.Path.Combine(Host.NewFolder(), "sites.txt")
        IO.File.WriteAllLines(file, hosts)
        Return file
    End Function

    <Fact>
    Public Sub SetUrlShowsAnHttpPageAndAddsItsHostToTheTrustedSites()
        Using server As New PageServer, h As New Host
            server.Pages("a.html") = Host.Page("Page A")
            h.Browser.FileSiteConfiance = TrustFile("example.org")
            Dim url As String = server.Url("a.html?x=1&y=2")
            h.Load(Sub() h.Browser.SetUrl(url))
            h.Load(Sub() h.Browser.SetUrl(url))
            Assert.Equal("Page A", h.Tabs.TabPages(0).Text)
            ' CurrentFullUrl keeps the query, CurrentUrl drops it, and CurrentQueryString holds
            ' only the part after ?.
            Assert.Equal(url, h.Browser.CurrentFullUrl)
            Assert.Equal(server.Url("a.html"), h.Browser.CurrentUrl)
            Assert.Equal("x=1&y=2", h.Browser.CurrentQueryString)
            Assert.Equal({"example.org", "127.0.0.1"}, IO.File.ReadAllLines(h.Browser.FileSiteConfiance))
        End Using
    End Sub

    <Fact>
    Public Sub SetUrlShowsAnMhtFileThroughItsCopyInTheTempDirectory()
        Dim folder As String = Host.NewFolder()
        Dim mht As String = IO.Path.Combine(folder, "saved.mht")
        IO.File.WriteAllText(mht, Host.Page("Archive"))
        Using h As New Host
            h.Browser.TempDirectory = IO.Path.Combine(folder, "tmp")
            ' The test creates TempDirectory itself; the page is expected to be shown from an
            ' MHT_*.mht copy with the same content, while CurrentFullUrl still names the original
            ' file.
            IO.Directory.CreateDirectory(h.Browser.TempDirectory)
            h.Load(Sub() h.Browser.SetUrl(mht))
            Dim copies As String() = IO.Directory.GetFiles(IO.Path.Combine(folder, "tmp"), "MHT_*.mht")
            Assert.Single(copies)
            Assert.Equal(Host.Page("Archive"), IO.File.ReadAllText(copies(0)))
            Assert.Equal("Archive", h.Tabs.TabPages(0).Text)
            Assert.Equal(mht, h.Browser.CurrentFullUrl)
        End Using
    End Sub

    <Fact>
    Public Sub SetUrlWithMinusOneOpensANewTab()
        Using server As New PageServer, h As New Host
            server.Pages("a.html") = Host.Page("Page A")
            server.Pages("b.html") = Host.Page("Page B")
            h.Browser.MultiTab = True
            h.Load(Sub() h.Browser.SetUrl(server.Url("a.html")))
            ' A second argument of -1 opens a new tab and returns its one-based number, here 2;
            ' GetTabCaption uses the same numbering.
            h.Load(Sub() Assert.Equal(2, h.Browser.SetUrl(server.Url("b.html"), -1)))
            Assert.Equal(2, h.Browser.TabCount)
            Assert.Equal("Page A", h.Browser.GetTabCaption(1))
            Assert.Equal("Page B", h.Browser.GetTabCaption(2))
        End Using
    End Sub

    <Fact>
    Public Sub BackForwardAndRefreshFollowTheTabsHistory()
        Using server As New PageServer, h As New Host
            server.Pages("a.html") = Host.Page("Page A")
            server.Pages("b.html") = Host.Page("Page B")
            Dim back As Button = h.Part(Of Button)("bt_Back"), forward As Button = h.Part(Of Button)("bt_Forward")
            h.Load(Sub() h.Browser.SetUrl(server.Url("a.html")))
            ' Back is off on the first page of a tab's history, and forward is off after a new
            ' load.
            Assert.False(back.Enabled)
            h.Load(Sub() h.Browser.SetUrl(server.Url("b.html")))
            Assert.True(back.Enabled)
            Assert.False(forward.Enabled)
            h.Load(Sub() back.PerformClick())
            Assert.Equal("Page A", h.Tabs.TabPages(0).Text)
            Assert.False(back.Enabled)
            Assert.True(forward.Enabled)
            h.Load(Sub() forward.PerformClick())
            Assert.Equal("Page B", h.Tabs.TabPages(0).Text)
            ' Changing the served page before Refresh shows that Refresh fetches the page again
            ' instead of reusing what is shown.
            server.Pages("b.html") = Host.Page("Page B2")
            h.Load(Sub() h.Part(Of Button)("bt_Refresh").PerformClick())
            Assert.Equal("Page B2", h.Tabs.TabPages(0).Text)
            ' Back, forward and refresh add no entries, so only a and b are listed; HTML set
            ' directly is stored as that HTML, at the end.
            Assert.Equal(2, h.Browser.GetHistoryList().Count)
            h.ShowHtml("<b>b</b>")
            Assert.Equal("<b>b</b>", h.Browser.GetHistoryList().Last())
        End Using
    End Sub

    <Fact>
    Public Sub TrustedSitesLetListedHostsPassAndReportTheOthers()
        Using server As New PageServer, h As New Host
            server.Pages("a.html") = Host.Page("Page A")
            server.Pages("b.html") = Host.Page("Page B")
            h.Browser.FileSiteConfiance = TrustFile("127.0.0.1")
            ' A third argument of False makes SetUrl check the host against the file instead of
            ' adding it.
            h.Load(Sub() h.Browser.SetUrl(server.Url("a.html"), 0, False))
            Assert.Equal(0, h.Count("InvalidSiteConfiance"))
            Dim refused As String = String.Format("http://localhost:{0}/b.html", server.Port)
            h.Browser.SetUrl(refused, 0, False)
            Assert.False(Host.WaitFor(Function() h.Count("PageLoaded") > 1, 1))
            Assert.Contains("InvalidSiteConfiance(Domain localhost Not found On Confiance File.)", h.Events)
            Assert.Contains("Page A", h.Browser.DocumentText)
            ' With the check off, the same address loads and the refusal count stays at 1.
            h.Browser.EnableSiteConfiance = False
            h.Load(Sub() h.Browser.SetUrl(refused, 0, False))
            Assert.Equal(1, h.Count("InvalidSiteConfiance"))
        End Using
    End Sub

    <Fact>
    Public Sub AddSiteConfianceAddsAHostOnceAndAMissingFileIsRefused()
        Using h As New Host
            Dim msg As String = ""
            Dim file As String = TrustFile("a.org")
            h.Browser.FileSiteConfiance = file
            ' Only the host part is stored, with or without a scheme and path; a host already
            ' listed returns True but is not written twice.
            Assert.True(h.Browser.AddSiteConfiance("b.org/page", msg))
            Assert.True(h.Browser.AddSiteConfiance("http://b.org/other", msg))
            Assert.Equal({"a.org", "b.org"}, IO.File.ReadAllLines(file))
            ' A path to a file that does not exist is ignored and the earlier path is kept.
            h.Browser.FileSiteConfiance = file & ".missing"
            Assert.Equal(file, h.Browser.FileSiteConfiance)
            Dim page As String = IO.Path.Combine(Host.NewFolder(), "page.html")
            IO.File.WriteAllText(page, Host.Page("Local"))
            h.Browser.SetUrl(page, 0, False)
            ' A local page checked with False is refused with "File Not Found".
            Assert.True(Host.WaitFor(Function() h.Events.Contains("InvalidSiteConfiance(File Not Found)")))
        End Using
    End Sub

    <Fact>
    Public Sub ParametersDialogSavesSitesAndAppliesItsSettings()
        Using h As New Host
            h.ShowHtml("<html><body><a id='link' href='a.html'>a</a></body></html>")
            h.Browser.SetAttribute("link", "href", "b.html")
            Dim file As String = TrustFile("a.org")
            h.Browser.FileSiteConfiance = file
            h.Browser.UserLevel = 3
            ' The timer polls the open forms for the ParamWebBrowser dialog while bt_Param's
            ' handler shows it, and stops itself as soon as it finds it.
            Dim closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub()
                                        Dim dlg As Form = Application.OpenForms.OfType(Of ParamWebBrowser)().FirstOrDefault()
                                        If dlg Is Nothing Then Return
                                        closer.Stop()
                                        ' The site list is expected to load as each host followed
                                        ' by a new line, with chk_ShowError ticked; the edits
                                        ' below are then applied on close.
                                        Assert.Equal("a.org" & Environment.NewLine, dlg.Controls("tb_SiteList").Text)
                                        Assert.True(CType(dlg.Controls("chk_ShowError"), CheckBox).Checked)
                                        dlg.Controls("tb_SiteList").Text = "c.org"
                                        dlg.Controls("tb_MaxTab").Text = "3"
                                        CType(dlg.Controls("chk_SiteConfiance"), CheckBox).Checked = False
                                        CType(dlg.Controls("chk_ShowError"), CheckBox).Checked = False
                                        dlg.Close()
                                    End Sub
            closer.Start()
            h.Part(Of Button)("bt_Param").PerformClick()
            ' Closing the dialog must not reload the page, so the link changed by SetAttribute
            ' still has its new href.
            Assert.False(Host.WaitFor(Function() h.Count("PageLoaded") > 1, 1))
            Assert.Equal("b.html", h.Browser.GetAttribute("link", "href"))
            ' The typed list is written back as typed; unticking chk_ShowError gives
            ' ShowErrorScript False and ScriptErrorsSuppressed True on the tab's browser.
            Assert.Equal("c.org", IO.File.ReadAllText(file))
            Assert.Equal(3, h.Browser.MaxTab)
            Assert.False(h.Browser.EnableSiteConfiance)
            Assert.False(h.Browser.ShowErrorScript)
            Assert.True(CType(h.Tabs.TabPages(0).Controls(0), ExtendedWebBrowser).ScriptErrorsSuppressed)
        End Using
    End Sub

    Private Shared Sub TypeAddress(ByVal h As Host, ByVal address As String)
        Dim box As TextBox = h.Part(Of TextBox)("tb_Url")
        box.Focus()
        box.Text = address
        ' OnKeyDown is protected, so reflection calls it to deliver Enter as if the key had been
        ' typed.
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.Enter)})
    End Sub

    <Fact>
    Public Sub AddressBoxCompletesChecksAndOpensTheAddressInTheSelectedTab()
        Using server As New PageServer, h As New Host
            server.Pages("a.html") = Host.Page("Page A")
            server.Pages("b.html") = Host.Page("Page B")
            h.Browser.FileSiteConfiance = TrustFile("127.0.0.1")
            h.Browser.MultiTab = True
            h.Load(Sub() h.Browser.SetUrl(server.Url("a.html"), 0, False))
            h.Load(Sub() h.Browser.SetUrl(server.Url("a.html"), -1, False))
            h.Load(Sub() TypeAddress(h, String.Format("127.0.0.1:{0}/b.html", server.Port)))
            Assert.Equal(2, h.Browser.Tab)
            Assert.Equal("Page A", h.Browser.GetTabCaption(1))
            Assert.Equal("Page B", h.Browser.GetTabCaption(2))
            Assert.Equal(server.Url("b.html"), h.Browser.CurrentFullUrl)
            TypeAddress(h, String.Format("127.0.0.2:{0}/b.html", server.Port))
            Assert.False(Host.WaitFor(Function() h.Count("PageLoaded") > 3, 1))
            Assert.Contains("InvalidSiteConfiance(Domain 127.0.0.2 Not found On Confiance File.)", h.Events)
        End Using
    End Sub

    <Fact>
    Public Sub BrowserTabStyleReadsBackEachStyleSet()
        Using h As New Host
            For Each style As browserTabStyle In {browserTabStyle.Button, browserTabStyle.FlatButton, browserTabStyle.Normal}
                ' Each style set must read back unchanged.
                h.Browser.BrowserTabStyle = style
                Assert.Equal(style, h.Browser.BrowserTabStyle)
            Next
        End Using
    End Sub

End Class
