Imports Microsoft.Win32
Imports InteropUtility

Public Class PageTests

    ''' <summary>
    ''' Page functions that the control calls, or that call window.external: add for split
    ''' arguments, enableEdition to record tableList and _EditionEnabled, ReadAllData returning task
    ''' XML with a stray note element, and three callers of SendValue, SendTaskDblClick and
    ''' SendAllTask.
    ''' </summary>
    Const Scripts As String = "<script>function add(a, b) { return Number(a) + Number(b); }" &
        "function enableEdition(state) { edited = tableList.join('|') + ':' + state + ':' + _EditionEnabled; }" &
        "function getEdited() { return edited; }" &
        "function ReadAllData() { return '<tasks><task><id>4</id><text>Build</text><start_date>2024-03-01</start_date><end_date>2024-03-03</end_date><open>true</open><parent>0</parent><progress>0</progress><focus>F4</focus><duration>2</duration><changed>false</changed></task><note/><task><id>5</id><text>Test</text><start_date>2024-03-04</start_date><end_date>2024-03-05</end_date><open>false</open><parent>4</parent><progress>1</progress><focus>F5</focus><duration>1</duration><changed>true</changed></task></tasks>'; }" &
        "function clickIt() { var o = { context: 'c', focus: 'f' }; window.external.SendValue(o); return o.RetClickFocus; }" &
        "function sendAll() { window.external.SendAllTask({ context: 'all' }); }" &
        "function dblClickTask() { window.external.SendTaskDblClick({ context: 'ctx', focus: { id: 3, text: 'Task 3', start_date: '2024-03-01', end_date: '2024-03-05', duration: 4, progress: 0.5, open: true, focus: 'F3', parent: 1 } }); }" &
        "</script>"

    <Fact>
    Public Sub SetDocumentHtmlShowsThePageAndItsShortenedTitle()
        Using h As New Host
            h.ShowHtml("<html><head><title>A title of thirty characters.</title></head><body><p id='p'>Hello</p></body></html>")
            ' The 29-character title is shortened to its first 21 characters followed by "...".
            Assert.Equal("A title of thirty cha...", h.Tabs.TabPages(0).Text)
            ' Quotes are normalized because the serializer may write either kind around attribute
            ' values.
            Assert.Contains("<p id=""p"">Hello</p>", h.Browser.DocumentText.Replace("'", """"))
        End Using
    End Sub

    <Fact>
    Public Sub ScriptForEditMarkerAddsStyleAndLocalScriptsToTheHead()
        Dim folder As String = Host.NewFolder()
        IO.File.WriteAllText(IO.Path.Combine(folder, "jquery-1.11.3.min.js"), "")
        IO.File.WriteAllText(IO.Path.Combine(folder, "EditTable.js"), "function enableEdition(s) { edited = s; }")
        ' jspath tells the control where its script files are; an empty jQuery file and a stub
        ' EditTable.js that defines enableEdition let the inserted tags load. Finally deletes the
        ' key again.
        Registry.CurrentUser.CreateSubKey("SOFTWARE\SnapShot\Config").SetValue("jspath", folder)
        Try
            Using h As New Host
                ' The marker is written HTML-escaped; loading it is expected to put a
                ' span[data-id] style, script tags for both files and a tableList declaration into
                ' the head.
                h.ShowHtml("<html><head>&lt;[SCRIPT_FOR_EDIT]&gt;</head><body>x</body></html>")
                Dim head As String = h.Browser.DocumentText
                Assert.Contains("span[data-id]", head)
                Assert.Contains(IO.Path.Combine(folder, "jquery-1.11.3.min.js"), head)
                Assert.Contains(IO.Path.Combine(folder, "EditTable.js"), head)
                Assert.Contains("var tableList = [];", head)
                Dim msg As String = ""
                Assert.True(h.Browser.EditTable("T1", True, msg), msg)
            End Using
        Finally
            Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\SnapShot")
        End Try
    End Sub

    <Fact>
    Public Sub GetAndSetAttributeByElementId()
        Using h As New Host
            h.ShowHtml("<html><body><a id='link' href='a.html'>a</a></body></html>")
            ' A missing attribute gives "", an unknown id gives "ErrID", SetAttribute returns the
            ' new value, and an empty attribute name gives "EmptyAttribute".
            Assert.Equal("a.html", h.Browser.GetAttribute("link", "href"))
            Assert.Equal("b.html", h.Browser.SetAttribute("link", "href", "b.html"))
            Assert.Equal("b.html", h.Browser.GetAttribute("link", "href"))
            Assert.Equal("", h.Browser.GetAttribute("link", "title"))
            Assert.Equal("ErrID", h.Browser.GetAttribute("none", "href"))
            Assert.Equal("ErrID", h.Browser.SetAttribute("none", "href", "c"))
            Assert.Equal("EmptyAttribute", h.Browser.SetAttribute("link", "", "c"))
        End Using
    End Sub

    <Fact>
    Public Sub RunScriptCallsThePageFunctionWithSplitArguments()
        Using h As New Host
            h.ShowHtml("<html><head>" & Scripts & "</head><body></body></html>")
            Dim ret As String = "", msg As String = ""
            ' Arguments are split on #, so "2#3" becomes two arguments; add converts them with
            ' Number, and the 5 comes back as the string "5".
            Assert.True(h.Browser.RunScript("add", "2#3", ret, msg))
            Assert.Equal("5", ret)
            Assert.False(h.Browser.RunScript("nothere", "1", ret, msg))
            ' An absent function returns False with "<name> Missing" in the message.
            Assert.Equal("nothere Missing", msg)
        End Using
    End Sub

    <Fact>
    Public Sub EditTableSetsTheTableListAndCallsEnableEdition()
        Using h As New Host
            h.ShowHtml("<html><head>" & Scripts & "</head><body></body></html>")
            Dim ret As String = "", msg As String = ""
            ' The list is split on # into tableList before enableEdition(true) runs; the
            ' apostrophe in T'2 must survive, and the final true shows _EditionEnabled is set too.
            Assert.True(h.Browser.EditTable("T1#T'2", True, msg))
            Assert.True(h.Browser.RunScript("getEdited", "", ret, msg))
            Assert.Equal("T1|T'2:true:true", ret)
            Assert.False(h.Browser.EditTable("", True, msg))
            ' An empty list is refused before any script runs.
            Assert.Equal("TableList is Empty", msg)
        End Using
    End Sub

    <Fact>
    Public Sub ReadAllDataTurnsThePageXmlIntoTasksKeyedByFocus()
        Using h As New Host
            h.ShowHtml("<html><head>" & Scripts & "</head><body></body></html>")
            Dim data As CollInteropVB = Nothing
            ' The note element is skipped, leaving two tasks keyed by their focus values, F4 and
            ' then F5, in document order.
            Assert.True(h.Browser.ReadAllData(data, ""))
            Assert.Equal(2, data.Count)
            Assert.Equal("F4", data(0).Key)
            Dim task As GanttData = data(0).Value
            Assert.Equal(4, task.id)
            Assert.Equal("Build", task.text)
            Assert.Equal(2, task.duration)
            Assert.Equal("Test", CType(data(1).Value, GanttData).text)
        End Using
    End Sub

    <Fact>
    Public Sub PageCallsToTheHostRaiseClickFocusTaskDblClickAndTaskUpdated()
        Using h As New Host
            h.ShowHtml("<html><head>" & Scripts & "</head><body></body></html>")
            Dim ret As String = "", msg As String = ""
            ' clickIt sends an object to SendValue; the RetClickFocus that the ClickFocus handler
            ' sets is written back onto that object, so the script returns "back to f".
            Assert.True(h.Browser.RunScript("clickIt", "", ret, msg))
            Assert.Contains("ClickFocus(c,f)", h.Events)
            Assert.Equal("back to f", ret)
            Assert.True(h.Browser.RunScript("dblClickTask", "", ret, msg))
            Assert.Contains("TaskDblClick(ctx)", h.Events)
            Assert.Equal(3, h.LastTask.id)
            Assert.Equal("Task 3", h.LastTask.text)
            ' The script's string date becomes a Date, and the fractional progress keeps its 0.5.
            Assert.Equal(New Date(2024, 3, 5), h.LastTask.end_date)
            Assert.Equal(0.5, h.LastTask.progress)
            Assert.Equal("F3", h.LastTask.focus)
            Assert.True(h.Browser.RunScript("sendAll", "", ret, msg))
            ' SendAllTask raises TaskUpdated once for each task in the page's data, F4 then F5,
            ' each time with the context the script passed.
            Assert.Equal({"TaskUpdated(all,F4)", "TaskUpdated(all,F5)"}, h.Events.Where(Function(e) e.StartsWith("TaskUpdated")))
        End Using
    End Sub

End Class
