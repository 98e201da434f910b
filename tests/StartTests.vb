Public Class StartTests

    <Fact>
    Public Sub NewControlShowsOneTabWithBrowserAddressBoxAndNavigator()
        Using h As New Host
            Dim tabs As TabControl = h.Part(Of TabControl)("tabControl_webBrowsers")
            Assert.Equal(1, tabs.TabCount)
            Assert.IsType(Of ExtendedWebBrowser)(tabs.TabPages(0).Controls(0))
            Assert.True(h.Part(Of TextBox)("tb_Url").Visible)
            Assert.True(h.Part(Of Panel)("PanelNavigator").Visible)
            For Each name As String In {"bt_Back", "bt_Forward", "bt_Refresh", "bt_add", "bt_DeleteTab"}
                Assert.NotNull(h.Part(Of Button)(name).BackgroundImage)
            Next
        End Using
    End Sub

End Class
