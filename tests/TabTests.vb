''' <summary>
''' Tests the tab browser control, each test building a fresh Host and disposing it at the end. It
''' covers tab count limits, selection, removal, captions, visibility, fonts, display style, user
''' level, layout and script popups. The assertions show that the control clamps out-of-range values
''' instead of failing: the tab count stays between 1 and MaxTab when MultiTab is on and at 1 when
''' it is off, and Tab is held to existing tabs. The control's tab numbers start at 1, while
''' h.Tabs.TabPages indexes start at 0. Page loads are wrapped in h.Load before their captions are
''' read.
''' </summary>
Public Class TabTests

    <Fact>
    Public Sub AddAndDeleteButtonsStayBetweenOneTabAndMaxTab()
        Using h As New Host
            h.Browser.MultiTab = True
            h.Browser.MaxTab = 3
            ' Four clicks against a limit of three show that the add button stops at MaxTab; one
            ' tab exists from the start, so only two clicks add a tab.
            For i As Integer = 1 To 4
                h.Part(Of Button)("bt_add").PerformClick()
            Next
            Assert.Equal(3, h.Browser.TabCount)
            ' Selecting tab 2 makes TabPages(1) current, so the delete button removes that page
            ' rather than the last one.
            h.Browser.Tab = 2
            h.Tabs.TabPages(1).Text = "second"
            h.Part(Of Button)("bt_DeleteTab").PerformClick()
            Assert.Equal(2, h.Browser.TabCount)
            Assert.DoesNotContain("second", h.Tabs.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
            ' Three more deletes from two tabs show that the last tab is kept.
            For i As Integer = 1 To 3
                h.Part(Of Button)("bt_DeleteTab").PerformClick()
            Next
            Assert.Equal(1, h.Browser.TabCount)
        End Using
    End Sub

    <Fact>
    Public Sub TabCountMaxTabAndMultiTabSetTheNumberOfTabs()
        Using h As New Host
            ' With MultiTab still off, asking for four tabs leaves one.
            h.Browser.TabCount = 4
            Assert.Equal(1, h.Browser.TabCount)
            h.Browser.MultiTab = True
            ' MaxTab has not been set here, yet a request for nine tabs settles at five.
            h.Browser.TabCount = 9
            Assert.Equal(5, h.Browser.TabCount)
            h.Browser.TabCount = 4
            Assert.Equal(4, h.Browser.TabCount)
            ' Lowering MaxTab below the current count removes tabs down to the new limit.
            h.Browser.MaxTab = 2
            Assert.Equal(2, h.Browser.TabCount)
            ' Zero is raised to one.
            h.Browser.TabCount = 0
            Assert.Equal(1, h.Browser.TabCount)
            h.Browser.TabCount = 2
            ' Turning MultiTab off drops the control back to a single tab.
            h.Browser.MultiTab = False
            Assert.Equal(1, h.Browser.TabCount)
        End Using
    End Sub

    <Fact>
    Public Sub TabSelectsByNumberAndRemoveTabKeepsTheLast()
        Using h As New Host
            h.Browser.MultiTab = True
            h.Browser.TabCount = 3
            h.Browser.Tab = 2
            Assert.Equal(1, h.Tabs.SelectedIndex)
            ' Out-of-range numbers clamp: 7 with three tabs gives 3, and 0 gives 1.
            h.Browser.Tab = 7
            Assert.Equal(3, h.Browser.Tab)
            h.Browser.Tab = 0
            Assert.Equal(1, h.Browser.Tab)
            ' After tab 2 is removed, the selection reads 2, the last of the two remaining tabs.
            h.Browser.RemoveTab(2)
            Assert.Equal(2, h.Browser.Tab)
            ' RemoveTab(0) is accepted, and repeating it still leaves one tab.
            h.Browser.RemoveTab(0)
            h.Browser.RemoveTab(0)
            Assert.Equal(1, h.Browser.TabCount)
        End Using
    End Sub

    <Fact>
    Public Sub CloseMenuRemovesTheTabItWasOpenedOn()
        Using h As New Host
            h.Browser.MultiTab = True
            h.Browser.TabCount = 3
            h.Tabs.TabPages(1).Text = "second"
            Dim r As Rectangle = h.Tabs.GetTabRect(1)
            ' The cursor is placed over the middle of the second tab's header, and a right click
            ' is then raised through the protected OnMouseClick; the event's own coordinates are
            ' zero, so the cursor position is what ties the click to that tab.
            Cursor.Position = h.Tabs.PointToScreen(New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2))
            GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(h.Tabs, {New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)})
            ' The context menu is read from a private field by reflection; its first item closes
            ' the clicked tab.
            Dim menu As ContextMenuStrip = CType(h.Browser.GetType().GetField("_ContextMenuStrip1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(h.Browser), ContextMenuStrip)
            menu.Items(0).PerformClick()
            Assert.Equal(2, h.Browser.TabCount)
            Assert.DoesNotContain("second", h.Tabs.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
        End Using
    End Sub

    <Fact>
    Public Sub CaptionsTitlesVisibilityAndFontOfTabs()
        Using h As New Host
            h.Browser.MultiTab = True
            h.Browser.TabCount = 2
            ' Titles are separated by "||". Tab 1 then keeps "Home" over its page title, while tab
            ' 2 reads its page title rather than "News".
            h.Browser.TabTitles = "Home||News"
            h.Load(Sub() h.Browser.SetDocumentHtml(Host.Page("First page"), 1))
            h.Load(Sub() h.Browser.SetDocumentHtml(Host.Page("Second page"), 2))
            Assert.Equal("Home", h.Browser.GetTabCaption(1))
            Assert.Equal("Second page", h.Browser.GetTabCaption(2))
            ' A number past the last tab reads the last tab's caption.
            Assert.Equal("Second page", h.Browser.GetTabCaption(9))
            Assert.True(h.Browser.TabCaption(2, "Mine"))
            ' An empty caption and a tab that does not exist are both refused with False.
            Assert.False(h.Browser.TabCaption(2, ""))
            Assert.False(h.Browser.TabCaption(3, "None"))
            Assert.Equal("Mine", h.Browser.GetTabCaption(2))
            Assert.True(h.Browser.TabVisible(2, False))
            Assert.False(h.Tabs.TabPages(1).Visible)
            ' TabVisible likewise returns False for a tab number beyond the two tabs.
            Assert.False(h.Browser.TabVisible(3, True))
            Assert.True(h.Browser.TabFont("Arial", 12))
            Assert.Equal(12, h.Tabs.Font.Size)
            ' Calling TabFont without arguments leaves the 12-point size set before.
            h.Browser.TabFont()
            Assert.Equal(12, h.Tabs.Font.Size)
            h.Browser.TabTitles = "Home"
            ' Loading into tab -1 opens and selects a third tab, and with only one title left in
            ' TabTitles that tab shows its page title.
            h.Load(Sub() h.Browser.SetDocumentHtml(Host.Page("Third page"), -1))
            Assert.Equal(3, h.Browser.Tab)
            Assert.Equal("Third page", h.Browser.GetTabCaption(3))
        End Using
    End Sub

    <Fact>
    Public Sub ShowStyleSetsAddressBoxNavigatorAndMultiTab()
        Using h As New Host
            Dim url As TextBox = h.Part(Of TextBox)("tb_Url"), navigator As Panel = h.Part(Of Panel)("PanelNavigator")
            ' Each row holds a ShowStyle followed by the expected address box, navigator and
            ' MultiTab states.
            For Each expected In {({0, False, False, False}), ({1, True, False, True}), ({2, True, True, True}), ({3, False, False, True})}
                h.Browser.ShowStyle = expected(0)
                Assert.Equal({expected(1), expected(2), expected(3)}, {url.Visible, navigator.Visible, h.Browser.MultiTab})
            Next
            ' The out-of-range style 9 reads back as 2, which shows both bars.
            h.Browser.ShowStyle = 9
            Assert.Equal(2, h.Browser.ShowStyle)
            Assert.True(url.Visible And navigator.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub UserLevelShowsItsButtons()
        Using h As New Host
            ' Each row holds a UserLevel followed by whether the add and delete pair and the param
            ' and new-tab pair are visible.
            For Each expected In {({1, False, False}), ({2, True, False}), ({3, True, True})}
                h.Browser.UserLevel = expected(0)
                Assert.Equal(expected(1), h.Part(Of Button)("bt_add").Visible)
                Assert.Equal(expected(1), h.Part(Of Button)("bt_DeleteTab").Visible)
                Assert.Equal(expected(2), h.Part(Of Button)("bt_Param").Visible)
                Assert.Equal(expected(2), h.Part(Of Button)("bt_chxNewTab").Visible)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ButtonRowColoursAndSizeOfTheLayout()
        Using h As New Host
            Dim top As Integer = h.Tabs.Top
            h.Browser.ShowButtonDirect = True
            Assert.True(h.Part(Of Panel)("PanelButtonDirect").Visible)
            ' The button row takes the top the tabs had, and the tabs move about 40 pixels down.
            Assert.Equal(top, h.Part(Of Panel)("PanelButtonDirect").Top)
            ' Mono's layout places the tabs one pixel above the offset the control gives them.
            Assert.InRange(h.Tabs.Top, top + 39, top + 40)
            h.Browser.BackgroundBrowser = Color.Teal
            Assert.Equal(Color.Teal, h.Part(Of Panel)("PanelNavigator").BackColor)
            Assert.Equal(Color.Teal, h.Part(Of Panel)("PanelButtonDirect").BackColor)
            ' Dock is cleared first so that a docked layout cannot override the size ReTaille
            ' sets.
            h.Browser.Dock = DockStyle.None
            Assert.True(h.Browser.ReTaille(500, 300, ""))
            Assert.Equal(New Size(500, 300), h.Browser.Size)
        End Using
    End Sub

    <Fact>
    Public Sub ScriptPopupsOpenInANewTabWhileJavaNewTabIsOn()
        Using server As New PageServer, h As New Host
            server.Pages("pop.html") = Host.Page("Popup")
            h.Browser.MultiTab = True
            h.Browser.UserLevel = 3
            Dim cancel As Boolean = False
            ' The popup handler is called directly with the page address; it sets cancel and,
            ' while JavaNewTab is on, opens the page in a second tab captioned with its title.
            h.Load(Sub() h.Browser.DlgBrowser_NewWindow3(Nothing, cancel, 0, "", server.Url("pop.html")))
            Assert.True(cancel)
            Assert.Equal(2, h.Browser.TabCount)
            Assert.Equal("Popup", h.Browser.GetTabCaption(2))
            ' This button switches JavaNewTab off, after which the same call still cancels the
            ' popup but adds no tab.
            h.Part(Of Button)("bt_chxNewTab").PerformClick()
            Assert.False(h.Browser.JavaNewTab)
            cancel = False
            h.Browser.DlgBrowser_NewWindow3(Nothing, cancel, 0, "", server.Url("pop.html"))
            Assert.True(cancel)
            Assert.Equal(2, h.Browser.TabCount)
        End Using
    End Sub

End Class
