Imports Microsoft.Win32

Public Class ClassTests

    <Fact>
    Public Sub RegisterClassMarksTheClassKeyAsAControl()
        ' A fresh GUID-based CLSID keeps the test away from any registered class; InprocServer32
        ' is created first because RegisterClass is expected to write CodeBase into it.
        Dim clsid As String = "CLSID\{" & Guid.NewGuid().ToString() & "}"
        Registry.ClassesRoot.CreateSubKey(clsid & "\InprocServer32").Close()
        ' Both calls take the full key name with its hive prefix; registering adds a Control
        ' subkey and unregistering removes it, while the class key itself stays, since it is
        ' reopened at once.
        WebBrowserNet.RegisterClass("HKEY_CLASSES_ROOT\" & clsid)
        Using k As RegistryKey = Registry.ClassesRoot.OpenSubKey(clsid)
            Assert.NotNull(k.OpenSubKey("Control"))
            Assert.Equal(GetType(WebBrowserNet).Assembly.CodeBase, k.OpenSubKey("InprocServer32").GetValue("CodeBase"))
        End Using
        WebBrowserNet.UnregisterClass("HKEY_CLASSES_ROOT\" & clsid)
        Using k As RegistryKey = Registry.ClassesRoot.OpenSubKey(clsid)
            Assert.Null(k.OpenSubKey("Control"))
        End Using
        Using h As New Host
            Dim msg As String = ""
            ' A zero parent handle makes AttachParent return False and leave a non-empty message
            ' in its ByRef argument.
            Assert.False(h.Browser.AttachParent(0, msg))
            Assert.NotEmpty(msg)
        End Using
    End Sub

    <Fact>
    Public Sub DllVersionFiguresComeFromTheAssembly()
        Using h As New Host
            Dim version As Version = GetType(WebBrowserNet).Assembly.GetName().Version
            Assert.Equal(version.ToString(), h.Browser.DllVersion)
            ' Each Dll* string is one field of the assembly Version; MajorRevision and
            ' MinorRevision are the high and low 16 bits of Revision, so a revision of 65538 would
            ' give "1" and "2".
            Assert.Equal({version.Major, version.Minor, version.Build, version.MajorRevision, version.MinorRevision}.Select(Function(n) n.ToString()),
                         {h.Browser.DllMajorVersion, h.Browser.DllMinorVersion, h.Browser.DllBuild, h.Browser.DllMajorRevision, h.Browser.DllMinorRevision})
            Assert.Equal("DotNetActiveX", h.Browser.DllName)
        End Using
    End Sub

    <Fact>
    Public Sub GetTempFileNamesAUniqueFileAndDisposeRemovesTheMhtCopies()
        Dim folder As String = Host.NewFolder()
        ' keep.txt is not an MHT copy, so it must survive the Dispose that removes the copies.
        For Each name As String In {"keep.txt", "a.mht", "b.mht"}
            IO.File.WriteAllText(IO.Path.Combine(folder, name), Host.Page(name))
        Next
        Using h As New Host
            ' The folder and the name PRE_<36-character GUID>.txt are joined with a backslash even
            ' when the folder uses forward slashes; two calls give different GUIDs.
            Dim name As String = h.Browser.GetTempFile("", "/tmp/copies", "txt", "PRE_")
            Assert.Matches("^/tmp/copies\\PRE_[0-9a-f-]{36}\.txt$", name)
            Assert.NotEqual(name, h.Browser.GetTempFile("", "/tmp/copies", "txt", "PRE_"))
            ' With only the first argument given, the name falls under the current directory.
            Assert.StartsWith(IO.Directory.GetCurrentDirectory() & "\", h.Browser.GetTempFile(""))
            h.Browser.MultiTab = True
            h.Browser.TempDirectory = folder
            h.Load(Sub() h.Browser.SetUrl(IO.Path.Combine(folder, "a.mht")))
            h.Load(Sub() h.Browser.SetUrl(IO.Path.Combine(folder, "b.mht"), -1))
            ' Each MHT page shown makes its own MHT_ copy in TempDirectory, so two tabs give two
            ' copies; closing the Host must delete both.
            Assert.Equal(2, IO.Directory.GetFiles(folder, "MHT_*.mht").Length)
        End Using
        Assert.Empty(IO.Directory.GetFiles(folder, "MHT_*"))
        Assert.True(IO.File.Exists(IO.Path.Combine(folder, "keep.txt")))
    End Sub

    <Fact>
    Public Sub GanttDataGivesJavaScriptMonthsAndJoinsItsFields()
        Dim task As New GanttData With {.id = 7, .text = "Build", .start_date = New Date(2024, 3, 9), .end_date = New Date(2024, 12, 1), .duration = 3, .focus = "F7", .parent = "2", .open = "True"}
        ' The *_monthJS values are zero-based as JavaScript Date months are, so March gives "2"
        ' and December "11"; the plain month and day are one-based and two digits.
        Assert.Equal("2", task.start_date_monthJS)
        Assert.Equal("11", task.end_date_monthJS)
        Assert.Equal("03", task.start_date_month)
        Assert.Equal("09", task.start_date_day)
        Assert.Equal("2024", task.end_date_year)
        ' ToString joins name/\value pairs with ||; the two fields after text are not checked
        ' here, and progress and changed read 0 and False because they were never set.
        Dim fields As String() = task.ToString().Split({"||"}, StringSplitOptions.None)
        Assert.Equal({"id/\7", "text/\Build"}, fields.Take(2))
        Assert.Equal({"duration/\3", "progress/\0", "open/\True", "focus/\F7", "parent/\2", "changed/\False"}, fields.Skip(4))
    End Sub

    <Fact>
    Public Sub TabTypeStepsThroughItsHtmlBackList()
        Dim tab As New TabType
        For Each html As String In {"one", "two", "three"}
            tab.AddHtmlToBackList(html)
        Next
        ' After three adds the cursor is on "three"; Back gives "two" and then "one" and stays on
        ' the first entry, and Forward mirrors this at the last.
        Assert.Equal("two", tab.GetBackHtml())
        Assert.Equal("one", tab.GetBackHtml())
        Assert.Equal("one", tab.GetBackHtml())
        Assert.Equal("two", tab.GetForwardHtml())
        Assert.Equal("three", tab.GetForwardHtml())
        Assert.Equal("three", tab.GetForwardHtml())
        ' ClearHistory returns how many entries it dropped, here 3, and the next add reports
        ' position 0.
        Assert.Equal(3, tab.ClearHistory())
        Assert.Equal(0, tab.AddHtmlToBackList("again"))
    End Sub

    <Fact>
    Public Sub LightFontButtonsRaiseTheirEvents()
        Using dlg As New DlgLightFont
            Dim seen As New List(Of String)
            AddHandler dlg.BoldClick, Sub() seen.Add("Bold")
            AddHandler dlg.ItalicClick, Sub() seen.Add("Italic")
            AddHandler dlg.UnderlineClick, Sub() seen.Add("Underline")
            ' PerformClick raises Click only on a control that can be selected, which needs the
            ' dialog to be shown.
            dlg.Show()
            For Each name As String In {"bt_Bold", "bt_Italic", "bt_Underline"}
                CType(dlg.Controls.Find(name, True)(0), Button).PerformClick()
            Next
            Assert.Equal({"Bold", "Italic", "Underline"}, seen)
        End Using
    End Sub

End Class
