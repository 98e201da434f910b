Imports Microsoft.Win32

Public Class StartTests

    <Fact>
    Public Sub NewControlShowsOneTabWithBrowserAddressBoxAndNavigator()
        Using h As New Host
            Assert.Equal(1, h.Tabs.TabCount)
            Assert.IsType(Of ExtendedWebBrowser)(h.Tabs.TabPages(0).Controls(0))
            Assert.True(h.Part(Of TextBox)("tb_Url").Visible)
            Assert.True(h.Part(Of Panel)("PanelNavigator").Visible)
            ' Each navigation and tab button must have an image assigned, so a missing resource
            ' fails here.
            For Each name As String In {"bt_Back", "bt_Forward", "bt_Refresh", "bt_add", "bt_DeleteTab"}
                Assert.NotNull(h.Part(Of Button)(name).BackgroundImage)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub EmulationWritesItsValueForThisProcessAndShowVersionShowsIt()
        Using h As New Host
            h.Browser.Emulation = emul.V9
            ' The key is read from the current user's hive, so the setter must write there, under
            ' the process name plus ".exe".
            Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer\MAIN\FeatureControl\FEATURE_BROWSER_EMULATION\")
            Assert.Equal(9000, key.GetValue(Process.GetCurrentProcess().ProcessName & ".exe"))
            h.Browser.ShowVersion = True
            ' ShowVersion is set after Emulation, so the label must show the value that was just
            ' written.
            Assert.True(h.Part(Of Label)("lb_Version").Text.EndsWith("(Emulation : 9000)"))
            Assert.Equal("11.0.0.0", h.Browser.BrowserVersion)
        End Using
    End Sub

    <Fact>
    Public Sub EmulationRaisesCheckEmulationWithTheWrittenValue()
        Using h As New Host
            Dim seen As New List(Of String)
            ' The handler records its three arguments as one comma-joined string, so a single list
            ' entry means one write raised the event exactly once.
            AddHandler h.Browser.CheckEmulation, Sub(ie, em, result) seen.Add(ie & "," & em & "," & result)
            h.Browser.Emulation = emul.V9
            Assert.Equal({"V11,V9000,OK"}, seen)
        End Using
    End Sub

End Class
