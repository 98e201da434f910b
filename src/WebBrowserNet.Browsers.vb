' Each tab page of the control hosts one ExtendedWebBrowser: AddNewTab creates the page and its
' browser and wires their events, and RemoveTab, RemoveAllRightTab and the TabCount setter take
' pages away. Every lookup goes through the GetBrowserInTab overloads, which also select the page
' they search, so reading a browser can change the selected tab. Navigating checks each URL
' against siteConfiance, and DocumentCompleted sets the tab title, the URL box and the history,
' then hooks the new document's body events. Back and Forward replay each browser's own history
' through SetDocumentHtml or SetUrl. InitVersionIE and ShowVersion read or write this process's
' FEATURE_BROWSER_EMULATION value under HKEY_CURRENT_USER.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports SHDocVw
Imports System.IO
Imports System.Runtime.InteropServices.ComTypes


Partial Public Class WebBrowserNet
    Inherits System.Windows.Forms.UserControl

#Region "Variables"

#End Region

    ''' <summary>
    ''' The setter acts only when _MultiTab is True. Growing is capped by _MaxTab: with 2 tabs,
    ''' value 5 and _MaxTab 4, the loop runs 4 - 2 = 2 times. Shrinking runs from the last index
    ''' down to value, and each step selects the page and calls the delete handler. Because
    ''' RemoveTab never removes the last page, a value of 0 still leaves one tab.
    ''' </summary>
    <ComVisible(True)>
    <Description("Ajoute ou retire des tabs jusque cette valeur (Uniquement si Snp_Multitab = true et un maximum de MaxTab)")>
    Public Property TabCount As Integer
        Get
            Return (Me.tabControl_webBrowsers.TabCount)
        End Get
        Set(value As Integer)
            If (_MultiTab = True) Then
                If (Me.tabControl_webBrowsers.TabCount < value) Then
                    For i As Integer = 1 To Min(value, _MaxTab) - Me.tabControl_webBrowsers.TabCount
                        Me.AddNewTab()
                    Next
                ElseIf (value < Me.tabControl_webBrowsers.TabCount) Then
                    ' Each page is selected first because bt_DeleteTab_Click removes whatever
                    ' SelectedIndex holds. With 5 tabs and value 3, index 4 is removed, then index
                    ' 3.
                    For i As Integer = Me.tabControl_webBrowsers.TabCount - 1 To value Step -1
                        Me.tabControl_webBrowsers.SelectTab(i)
                        bt_DeleteTab_Click(Me.tabControl_webBrowsers.SelectedTab, New System.EventArgs())
                    Next
                End If
            End If
        End Set
    End Property


    Private Sub TheBrowser_ProgressChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserProgressChangedEventArgs)
    End Sub

    ''' <summary>
    ''' Gets the tab title, updates the URL box and history, and hooks body events for the document
    ''' the browser just finished loading.
    ''' </summary>
    Private Sub TheBrowser_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs)
        Dim TheBrowser As ExtendedWebBrowser = sender
        Dim Doc As HtmlDocument = TheBrowser.Document
        Dim title = "Unknown Title"

        Me.Cursor = Cursors.Default

        If Not String.IsNullOrEmpty(Doc.Title) Then
            title = Doc.Title
            ' A 30-character title becomes its first 21 characters plus "...", so 24 characters.
            ' Titles of 22 to 24 characters are kept whole.
            If title.Length >= 25 Then
                title = title.Substring(0, 21) + "..."
            End If
        End If

        ' A non-empty TabTitle, as set by BuildTitles, always wins over the document title, even a
        ' truncated one.
        If String.IsNullOrEmpty(TheBrowser.TabTitle) = True Then
            'do nothing
        Else
            title = TheBrowser.TabTitle
        End If

        ' For ordinary pages, history and the URL box are updated only while _AfterSetUrl is set.
        ' For MHT content, the URL box shows the browser's current history entry instead of the
        ' document URL.
        If TheBrowser.IsMHT = False Then
            If _AfterSetUrl = False Then
                'do nothing
            Else
                TheBrowser.AddToHistory(New HistoryInfo(False, TheBrowser.Document.Url.AbsoluteUri, False, False, ""))
                Me.tb_Url.Text = TheBrowser.Document.Url.AbsoluteUri
            End If
        Else
            ' Pour la selection d'onglet, recharge l'URL affiché.
            Dim History As HistoryInfo = Nothing

            TheBrowser.GetCurrent(History)
            Me.tb_Url.Text = History.HistoryContent

        End If

        ' The browser's Parent is the TabPage it was placed on in AddNewTab, so this renames the
        ' tab.
        TheBrowser.Parent.Text = title
        ' Handlers are attached to the body of each completed document, since each new document
        ' brings a new body element.
        TheBrowser.Document.Body.AttachEventHandler("ondblclick", New System.EventHandler(AddressOf Me.Document_DoubleClick))
        TheBrowser.Document.Body.AttachEventHandler("onmouseup", New System.EventHandler(AddressOf Me.Document_MouseUpSelection))
        AddHandler TheBrowser.Document.Body.MouseUp, New HtmlElementEventHandler(AddressOf Me.Document_MouseUp)
        AddHandler TheBrowser.Document.Body.KeyPress, New HtmlElementEventHandler(AddressOf Me.Browser_KeyPress)
        AddHandler TheBrowser.Document.Body.KeyDown, New HtmlElementEventHandler(AddressOf Me.Browser_KeyDown)

        ' The host is told the page is loaded only after the body handlers are in place. The wait
        ' label and the back/forward buttons are updated after that.
        Call OnPageLoaded()

        ToogleWaitLabel(False)

        Call ToogleBackForward()

    End Sub

    ''' <summary>
    ''' Zooms the selected tab's browser by sending OLECMDID_OPTICAL_ZOOM with _ZOOMValue to its
    ''' ActiveX instance. Any exception is swallowed, so a failed zoom leaves the page as it was.
    ''' </summary>
    Private Sub PerformZoom()
        Try
            Dim BigRetMsg As String = ""
            Dim CurrentBrowser As ExtendedWebBrowser = Nothing

            If GetCurrentBrowser(CurrentBrowser, BigRetMsg) = True Then
                GetBrowserInTab(Me.tabControl_webBrowsers.SelectedTab, CurrentBrowser, BigRetMsg)
                ' Declared as Object so that ExecWB is resolved at run time by late binding on the
                ' COM browser object.
                Dim frRef As Object = CurrentBrowser.ActiveXInstance
                frRef.ExecWB(Exec.OLECMDID_OPTICAL_ZOOM, WebBrowserNet.execOpt.OLECMDEXECOPT_PROMPTUSER, _ZOOMValue, IntPtr.Zero)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Reads the jspath value under HKCU\SOFTWARE\SnapShot\Config and returns String.Empty when
    ''' that key does not exist. The key is opened with full rights although it is only read.
    ''' </summary>
    Private Function GetJSPath() As String
        Dim CurrentUserKey As Microsoft.Win32.RegistryKey = Nothing
        Dim ConfigKey As Microsoft.Win32.RegistryKey = Nothing


        CurrentUserKey = Microsoft.Win32.Registry.CurrentUser

        ConfigKey = CurrentUserKey.OpenSubKey("SOFTWARE\SnapShot\Config", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree, System.Security.AccessControl.RegistryRights.FullControl)

        If ConfigKey Is Nothing Then
            Return (String.Empty)
        End If

        Dim rv As String = CStr(ConfigKey.GetValue("jspath"))
        ConfigKey.Close()

        Return (rv)
    End Function

    ''' <summary>
    ''' Aligns the emulation DWORD stored for "&lt;process&gt;.exe" with the major version of the
    ''' browser in the first tab, or with the version chosen in _Emulation, and reports each outcome
    ''' through OnCheckEmulation.
    ''' </summary>
    Private Sub InitVersionIE()
        Dim CurrentUserKey As Microsoft.Win32.RegistryKey = Nothing
        Dim EmulationKey As Microsoft.Win32.RegistryKey = Nothing
        Dim AskedVersion As String = "11"
        Dim BrVersion As String = ""

        Try
            Dim CurProcess As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
            ' Maps a "V"-prefixed major version to the DWORD written to the registry. V10 and V11
            ' use 10001 and 11001, the others use 7000, 8000 and 9000.
            Dim AllBrowserVersions As New System.Collections.Generic.Dictionary(Of String, Integer)

            AllBrowserVersions.Add("V7", 7000)
            AllBrowserVersions.Add("V8", 8000)
            AllBrowserVersions.Add("V9", 9000)
            AllBrowserVersions.Add("V10", 10001)
            AllBrowserVersions.Add("V11", 11001)

            Dim TheBrowser As ExtendedWebBrowser = Nothing
            Dim BigRetMsg As String = ""

            ' Only the first tab's browser is consulted, and the lookup also selects that tab. If
            ' it has no browser, nothing is read or written.
            If GetBrowserInTab(Me.tabControl_webBrowsers.TabPages(0), TheBrowser, BigRetMsg) = True Then

                BrVersion = String.Format("V{0}", TheBrowser.Version.Major)

                CurrentUserKey = Microsoft.Win32.Registry.CurrentUser

                ' Permission pour plusieurs utilisateurs dans les navigateurs
                EmulationKey = CurrentUserKey.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer\MAIN\FeatureControl\FEATURE_BROWSER_EMULATION\", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree, System.Security.AccessControl.RegistryRights.FullControl)

                If EmulationKey Is Nothing Then
                    ' The newly created key is closed at once and opened again, so that
                    ' EmulationKey is always obtained with the same FullControl rights.
                    CurrentUserKey.CreateSubKey("SOFTWARE\Microsoft\Internet Explorer\MAIN\FeatureControl\FEATURE_BROWSER_EMULATION\", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree).Close()
                    EmulationKey = CurrentUserKey.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer\MAIN\FeatureControl\FEATURE_BROWSER_EMULATION\", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree, System.Security.AccessControl.RegistryRights.FullControl)
                End If

                If EmulationKey IsNot Nothing Then

                    If _Emulation = emul.Auto Then
                        ' Auto mode: the stored value decides whether anything must be written.
                        Dim StoredValue As Object = EmulationKey.GetValue(String.Format("{0}.exe", CurProcess.ProcessName))

                        If StoredValue IsNot Nothing Then
                            Dim StoredLength As Integer = StoredValue.ToString().Length

                            ' 11001 has 5 digits and gives "11", while 8000 has 4 digits and gives
                            ' "8". Any other length keeps the default "11".
                            If StoredLength = 5 Then
                                AskedVersion = StoredValue.ToString().Substring(0, 2)
                            End If

                            If StoredLength = 4 Then
                                AskedVersion = StoredValue.ToString().Substring(0, 1)
                            End If

                            AskedVersion = String.Format("V{0}", AskedVersion)

                            ' Example: the installed major version is 11 and the stored value is
                            ' 8000. "V11" differs from "V8", so 11001 is written. When both match,
                            ' nothing is written and NOTUPDATED is reported.
                            If BrVersion <> AskedVersion Then
                                If AllBrowserVersions.ContainsKey(BrVersion) Then
                                    SetVersionInRegistry(EmulationKey, CurProcess.ProcessName, AllBrowserVersions(BrVersion), BrVersion, "OK")
                                Else
                                    ' Le navigateur à sa propre version, on revient donc sur l'emulation auto.
                                    OnCheckEmulation(BrVersion, AskedVersion, "IMPOSSIBLE")
                                End If
                            Else
                                OnCheckEmulation(BrVersion, AskedVersion, "NOTUPDATED")
                            End If
                        Else
                            If AllBrowserVersions.ContainsKey(BrVersion) Then
                                SetVersionInRegistry(EmulationKey, CurProcess.ProcessName, AllBrowserVersions(BrVersion), BrVersion, "OK")
                            Else
                                ' Le navigateur à sa propre version, on revient donc sur l'emulation auto.
                                OnCheckEmulation(BrVersion, AskedVersion, "IMPOSSIBLE")
                            End If
                        End If
                    Else
                        ' Explicit mode: the enum member's name is looked up among the "V" keys.
                        ' The comparison below uses the enum's numeric value against the installed
                        ' major version.
                        If AllBrowserVersions.ContainsKey(_Emulation.ToString()) Then

                            ' A requested version above the installed one cannot be emulated, so
                            ' the installed version is written and the mode falls back to Auto.
                            If TheBrowser.Version.Major < _Emulation Then
                                SetVersionInRegistry(EmulationKey, CurProcess.ProcessName, AllBrowserVersions(BrVersion), BrVersion, "OK")
                                _Emulation = emul.Auto
                            Else
                                SetVersionInRegistry(EmulationKey, CurProcess.ProcessName, AllBrowserVersions(_Emulation.ToString()), BrVersion, "OK")
                            End If
                        Else
                            SetVersionInRegistry(EmulationKey, CurProcess.ProcessName, AllBrowserVersions(BrVersion), BrVersion, "OK")
                            _Emulation = emul.Auto
                        End If
                    End If
                Else
                    OnCheckEmulation(BrVersion, "No Key", "Invalid access to Registry.")
                End If
            Else
                ' Le navigateur a déjà été créé avant la selection de l'emulation
            End If
        Catch ex As Exception
            ' Errors reach the caller, while Finally still closes the emulation key.
            Throw ex
        Finally
            If EmulationKey IsNot Nothing Then EmulationKey.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Writes ValueToSet as a DWORD under "&lt;process&gt;.exe". The host is told the installed
    ''' version, the written value formatted as "V" plus the number (for example "V11001"), and
    ''' either result or the exception message. Both paths return True.
    ''' </summary>
    Public Function SetVersionInRegistry(ByRef valkey As Microsoft.Win32.RegistryKey, ByVal ProcessName As String, ByVal ValueToSet As Integer, ByVal IEVersion As String, ByVal result As String) As Boolean
        Try
            valkey.SetValue(String.Format("{0}.exe", ProcessName), ValueToSet, Microsoft.Win32.RegistryValueKind.DWord)
            OnCheckEmulation(IEVersion, String.Format("V{0}", ValueToSet), result)
        Catch ex As Exception
            OnCheckEmulation(IEVersion, String.Format("V{0}", ValueToSet), ex.Message)
        End Try

        Return (True)
    End Function
    ''' <summary>
    ''' Has the same body as SetVersionInRegistry: it writes the DWORD, reports through
    ''' OnCheckEmulation, and returns True.
    ''' </summary>
    Private Function GetVersionInRegistry(ByRef valkey As Microsoft.Win32.RegistryKey, ByVal ProcessName As String, ByVal ValueToSet As Integer, ByVal IEVersion As String, ByVal result As String) As Boolean
        Try
            valkey.SetValue(String.Format("{0}.exe", ProcessName), ValueToSet, Microsoft.Win32.RegistryValueKind.DWord)
            OnCheckEmulation(IEVersion, String.Format("V{0}", ValueToSet), result)
        Catch ex As Exception
            OnCheckEmulation(IEVersion, String.Format("V{0}", ValueToSet), ex.Message)
        End Try

        Return (True)
    End Function

    ''' <summary>
    ''' Shared click handler: the command text comes from the clicked button's Tag, and the host
    ''' gets a chance to see and cancel it before it runs.
    ''' </summary>
    Private Sub Bt_Right_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click, Button6.Click, Bt_Right2.Click, Bt_Right1.Click,
        Bt_Right10.Click, Bt_Right9.Click, Bt_Right8.Click, Bt_Right7.Click, Bt_Right6.Click, Bt_Right5.Click, Bt_Right4.Click, Bt_Right3.Click, Bt_Right11.Click, Bt_Right12.Click,
        Bt_Right14.Click, Bt_Right15.Click, Bt_Right16.Click, Bt_Right17.Click, Bt_Right18.Click, Bt_Right19.Click, Button2.Click, Button3.Click
        Dim mybtn As Button = CType(sender, Button)
        Dim Cancel As Boolean = False
        Dim ValeurCapture As String = ""
        Dim BigRetMsg As String = ""
        Dim TheCommand As String = CType(mybtn.Tag, String)

        Try
            Dim TheBrowser As ExtendedWebBrowser = Nothing
            GetBrowserInTab(Me.tabControl_webBrowsers.SelectedTab, TheBrowser, BigRetMsg)

            ' CAPTURE runs a COPY right away, and SELECTALL runs at once, both before the host is
            ' told of the click.
            If TheCommand = "CAPTURE" Then
                ButtonCommand("COPY", ValeurCapture, BigRetMsg)
            End If

            If TheCommand = "SELECTALL" Then
                ButtonCommand(TheCommand, ValeurCapture, BigRetMsg)
            End If

            ' And does not short-circuit, so IsEditable is read for every command. When no browser
            ' was found, this throws, and the Catch reports the error to the host. EDIT on an
            ' editable page becomes NOEDIT, so the button toggles editing.
            If TheBrowser.IsEditable = True And TheCommand = "EDIT" Then
                TheCommand = "NOEDIT"
            End If

            Call OnButtonDirectClick(TheCommand, ValeurCapture, Cancel, BigRetMsg)

            If Cancel = True Then
                Return
            End If

        Catch ex As Exception

            ' On error the host is told again, now with the exception message, and no command is
            ' run.
            BigRetMsg = ex.Message
            Call OnButtonDirectClick(TheCommand, ValeurCapture, Cancel, BigRetMsg)

            Return
        End Try

        ' CAPTURE and SELECTALL were already executed above, and a command the host cancelled in
        ' ButtonDirectClick is not run.
        If Cancel = True Or TheCommand = "CAPTURE" Or TheCommand = "SELECTALL" Then
            ' rien
        Else
            ' COMMENTS runs only when the comment dialog closes with OK, and the typed text is
            ' passed as the command's value.
            If TheCommand = "COMMENTS" Then
                Using ctrlC As New InputComments

                    If ctrlC.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        BigRetMsg = ""
                        ButtonCommand(TheCommand, ctrlC.TheComment, BigRetMsg)
                    End If
                End Using
            Else
                ButtonCommand(TheCommand, ValeurCapture, BigRetMsg)
            End If
        End If

    End Sub

    ''' <summary>
    ''' These three helpers send a fixed formatting command with an empty value, and the returned
    ''' message is discarded.
    ''' </summary>
    Private Sub OnBoldClick()
        Dim BigRetMsg As String = ""
        Dim Comment As String = ""

        Me.ButtonCommand("BOLD", Comment, BigRetMsg)
    End Sub

    Private Sub OnItalicClick()
        Dim BigRetMsg As String = ""
        Dim Comment As String = ""

        Me.ButtonCommand("ITALIC", Comment, BigRetMsg)
    End Sub

    Private Sub OnUnderlineClick()
        Dim BigRetMsg As String = ""
        Dim Comment As String = ""

        Me.ButtonCommand("UNDERLINE", Comment, BigRetMsg)
    End Sub

    ''' <summary>
    ''' Moves focus to the URL box, flips the new-tab option, then recolours its button to match.
    ''' </summary>
    Private Sub bt_chxNewTab_Click(sender As System.Object, e As System.EventArgs) Handles bt_chxNewTab.Click
        Me.tb_Url.Focus()
        _JavaNewTab = Not _JavaNewTab

        Call SetBackJavanewTab()
    End Sub

    ''' <summary>
    ''' Light blue shows the option is on, and MultiTabBackColor shows it is off. Nothing is
    ''' returned, so it is only called for its effect.
    ''' </summary>
    Private Function SetBackJavanewTab()
        If _JavaNewTab = True Then
            Me.bt_chxNewTab.BackColor = Drawing.Color.FromArgb(171, 231, 255)
        Else
            Me.bt_chxNewTab.BackColor = MultiTabBackColor
        End If
    End Function
    ''' <summary>
    ''' The getter reports only the label's visibility. The setter first rebuilds the label from
    ''' DllVersion and the raw stored emulation value (for example "11001"). The value shows as
    ''' "?????" when the key is missing and as empty when no value exists. If the first tab has no
    ''' browser, neither text nor visibility changes.
    ''' </summary>
    Public Property ShowVersion As Boolean
        Get
            Return (lb_Version.Visible)
        End Get
        Set(value As Boolean)
            Dim Lab As String = ""
            Dim EmulationKey As Microsoft.Win32.RegistryKey = Nothing
            Dim StoredValue As Object
            Dim CurrentUserKey As Microsoft.Win32.RegistryKey = Nothing
            Dim TheBrowser As ExtendedWebBrowser = Nothing
            Dim BigRetMsg As String = ""

            If GetBrowserInTab(Me.tabControl_webBrowsers.TabPages(0), TheBrowser, BigRetMsg) = True Then
                Dim BrVersion As String = String.Format("V{0}", TheBrowser.Version.Major)

                CurrentUserKey = Microsoft.Win32.Registry.CurrentUser

                EmulationKey = CurrentUserKey.OpenSubKey("SOFTWARE\Microsoft\Internet Explorer\MAIN\FeatureControl\FEATURE_BROWSER_EMULATION\", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree, System.Security.AccessControl.RegistryRights.FullControl)

                If EmulationKey Is Nothing Then
                    Lab = "?????"
                Else
                    Dim CurProcess As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()

                    StoredValue = EmulationKey.GetValue(String.Format("{0}.exe", CurProcess.ProcessName))
                    EmulationKey.Close()

                    If StoredValue IsNot Nothing Then
                        Lab = StoredValue.ToString()
                    End If
                End If


                lb_Version.Text = String.Format("Version : {0} (Emulation : {1})", DllVersion, Lab)

                lb_Version.Visible = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fills the settings dialog from the current state, shows it modally, then applies what it
    ''' holds.
    ''' </summary>
    Private Sub bt_Param_Click(sender As System.Object, e As System.EventArgs) Handles bt_Param.Click
        Using ctrl As New ParamWebBrowser
            Dim ActualMaxTab As Integer
            Dim BigRetMsg As String = ""

            ctrl.tb_SiteList.Text = siteConfiance.GetConfianceString()
            ctrl.chk_ShowError.Checked = _ShowErrorScript
            ctrl.tb_MaxTab.Text = String.Format("{0}", _MaxTab)
            ctrl.chk_SiteConfiance.Checked = siteConfiance.EnableSiteConfiance

            ' The label's Text property is passed ByRef, so VB writes back whatever GetFileName
            ' leaves in the argument. The Boolean result is ignored.
            If siteConfiance.GetFileName(ctrl.lb_FileName.Text, BigRetMsg) = True Then
            End If

            ctrl.ShowDialog()

            ActualMaxTab = _MaxTab

            ' TryParse sets _MaxTab to 0 when the text is not a number, so the old value is
            ' restored. Negative numbers parse and are kept.
            If Int32.TryParse(ctrl.tb_MaxTab.Text, _MaxTab) = False Then
                _MaxTab = ActualMaxTab
            End If

            ' The site list, the trust flag and the script-error flag are saved whatever way the dialog was closed,
            ' because the ShowDialog result is not checked.
            siteConfiance.SaveConfianceString(ctrl.tb_SiteList.Text, BigRetMsg)
            siteConfiance.EnableSiteConfiance = ctrl.chk_SiteConfiance.Checked
            SetDebugState(ctrl.chk_ShowError.Checked)
        End Using
    End Sub

    ''' <summary>
    ''' This is the Navigating handler that AddNewTab wires. It shows the wait label, then, unless
    ''' the history entry is raw HTML, checks the URL against the trusted-site list. BuildUrl is
    ''' passed for the check to use. An untrusted URL raises OnInvalidSiteConfiance, resets the
    ''' cursor and cancels the navigation.
    ''' </summary>
    Private Sub TheBrowser_Navigating_1(sender As Object, e As System.Windows.Forms.WebBrowserNavigatingEventArgs)
        Call ToogleWaitLabel(True)
        Dim BigRetMsg As String = ""

        If CType(sender, ExtendedWebBrowser).HistoryIsHTML = False Then
            If siteConfiance.IsConfiance(e.Url.AbsoluteUri, BigRetMsg, AddressOf Me.BuildUrl) = False Then
                Me.OnInvalidSiteConfiance(BigRetMsg)
                Me.Cursor = Cursors.Default

                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected tab. RemoveTab ignores the request when only one tab remains.
    ''' </summary>
    Private Sub bt_DeleteTab_Click(sender As System.Object, e As System.EventArgs) Handles bt_DeleteTab.Click
        RemoveTab(Me.tabControl_webBrowsers.SelectedIndex)
    End Sub

    Private Sub tb_Url_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles tb_Url.KeyPress
        ' The Tab character is replaced by a null character so it is not typed into the URL box.
        If e.KeyChar = Chr(9) Then
            e.KeyChar = Chr(0)
        End If
    End Sub

    Private Sub bt_add_Enter(sender As Object, e As EventArgs) Handles bt_add.Enter
        Me.OnFocusOnCtrl("ADD")
    End Sub

    Private Sub chx_JavaNewTab_Enter(sender As Object, e As EventArgs)
        Me.OnFocusOnCtrl("CHXNEWTAB")
    End Sub


    Private Sub TheBrowser_Navigated(sender As Object, e As WebBrowserNavigatedEventArgs)
        Call ToogleWaitLabel(False)
    End Sub

    ''' <summary>
    ''' GetBack fills History with the previous entry. HTML entries are reloaded as content and
    ''' others as URLs. The tab number passed is 1-based, so the second tab (index 1) is passed as
    ''' 2.
    ''' </summary>
    Private Sub bt_Back_Click(sender As System.Object, e As System.EventArgs) Handles bt_Back.Click
        Dim theBrowser As ExtendedWebBrowser = Nothing
        Dim BigRetMsg As String = ""

        If GetCurrentBrowser(theBrowser, BigRetMsg) = True Then
            Dim History As HistoryInfo = Nothing

            If theBrowser.GetBack(History) = True Then
                If History.IsHTML = True Then
                    SetDocumentHtml(History.HistoryContent, Me.tabControl_webBrowsers.SelectedIndex + 1, False) ' false = pas de change de sélection
                Else
                    SetUrl(History.HistoryContent, Me.tabControl_webBrowsers.SelectedIndex + 1, History.FromExternal, False) '  false = pas de change de sélection
                End If
            End If

            ToogleBackForward()
        End If
    End Sub


    ''' <summary>
    ''' Mirrors bt_Back_Click using GetNext for the following history entry.
    ''' </summary>
    Private Sub bt_Forward_Click(sender As System.Object, e As System.EventArgs) Handles bt_Forward.Click
        Dim theBrowser As ExtendedWebBrowser = Nothing
        Dim BigRetMsg As String = ""

        If GetCurrentBrowser(theBrowser, BigRetMsg) = True Then
            Dim History As HistoryInfo = Nothing

            If theBrowser.GetNext(History) = True Then
                If History.IsHTML = True Then
                    SetDocumentHtml(History.HistoryContent, Me.tabControl_webBrowsers.SelectedIndex + 1, False) ' false = pas de change de sélection
                Else
                    SetUrl(History.HistoryContent, Me.tabControl_webBrowsers.SelectedIndex + 1, History.FromExternal, False) ' false = pas de change de sélection
                End If
            End If

            ToogleBackForward()
        End If
    End Sub

    ''' <summary>
    ''' Returns the selected browser's history, or Nothing when the selected tab has no browser.
    ''' </summary>
    Public Function GetHistoryList() As List(Of String)
        Dim theBrowser As ExtendedWebBrowser = Nothing
        Dim BigRetMsg As String = ""

        If GetCurrentBrowser(theBrowser, BigRetMsg) = True Then
            Return (theBrowser.GetHistory())
        Else
            Return (Nothing)
        End If
    End Function

    ''' <summary>
    ''' Runs the parent form's validation, then assigns the saved Parent back. Any exception,
    ''' including when ParentForm is Nothing, is ignored so that the focus notification below is
    ''' still raised.
    ''' </summary>
    Private Sub tb_Url_Enter(sender As System.Object, e As System.EventArgs) Handles tb_Url.Enter
        Try

            Dim ctrlParent As Control = Me.Parent

            Me.ParentForm.Validate(False)

            Me.Parent = ctrlParent
        Catch ex As Exception

        End Try

        Me.OnFocusOnCtrl("URL")

        Me.Focus()
    End Sub

    Private Sub bt_Refresh_Enter(sender As Object, e As EventArgs) Handles bt_Refresh.Enter
        Me.OnFocusOnCtrl("REFRESH")
    End Sub

    ''' <summary>
    ''' Entering the control reports it to the host, then moves focus to the URL box.
    ''' </summary>
    Private Sub WebBrowserNet_Enter(sender As Object, e As EventArgs) Handles Me.Enter
        Me.OnFocusOnCtrl("WebBrowserNet")
        Me.tb_Url.Focus()
    End Sub

    Private Sub TheBrowser_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs)
        Me.Cursor = Cursors.WaitCursor
        Call ToogleWaitLabel(True)
    End Sub

    Private Sub BuildUrl(ByRef Str As String)
        If String.IsNullOrEmpty(Str) Then
            Return
        End If

        If Str.Length = 1 Then
            Return
        End If

        If Str.StartsWith("\\") Or isOneLetter(Str.Substring(0, 1)) And Str.Substring(1, 1) = ":" Or Str.StartsWith("file:///", StringComparison.CurrentCultureIgnoreCase) Then
            ' A bare drive such as "C:" becomes "C:\".
            If isOneLetter(Str.Substring(0, 1)) And Str.Substring(1, 1) = ":" And Str.Length = 2 Then
                Str &= "\"
            End If

            Return
        End If

        ' An existing file given by a relative or other plain path is not turned into a web
        ' address.
        If File.Exists(Str) = True Then
            Return
        End If

        If Str.StartsWith("http://", StringComparison.CurrentCultureIgnoreCase) = False And Str.StartsWith("https://", StringComparison.CurrentCultureIgnoreCase) = False Then
            Str = String.Format("http://{0}", Str)
        End If

    End Sub

    ''' <summary>
    ''' Returns the smaller value, and v2 on a tie.
    ''' </summary>
    Private Function Min(ByVal v1 As Integer, ByVal v2 As Integer) As Integer
        If (v1 < v2) Then
            Return (v1)
        End If

        Return (v2)
    End Function

    Private Function Max(ByVal v1 As Integer, ByVal v2 As Integer) As Integer
        If (v1 > v2) Then
            Return (v1)
        End If

        Return (v2)
    End Function

    ''' <summary>
    ''' Adds a page and its browser and selects the new page. Only the first page may be added when
    ''' multi-tab is off, and later pages only while the count is below _MaxTab. Returns False when
    ''' nothing was added.
    ''' </summary>
    Private Function AddNewTab(Optional ByVal RefreshTitle As Boolean = True) As Boolean
        Dim idx As Integer = Me.tabControl_webBrowsers.TabPages.Count

        If _MultiTab = True Or idx = 0 Then
            ' With _MaxTab 4 and 4 pages, nothing is added. The first page (idx 0) is always
            ' allowed, even when _MaxTab is 0.
            If _MaxTab <= idx And idx <> 0 Then
                Return (False)
            End If

            Dim tabPage2 As System.Windows.Forms.TabPage = New System.Windows.Forms.TabPage("New tab")

            tabPage2.Padding = New System.Windows.Forms.Padding(0, 0, 0, 0)
            tabPage2.Margin = New System.Windows.Forms.Padding(0, 0, 0, 0)
            tabPage2.ForeColor = Drawing.Color.Black


            Me.tabControl_webBrowsers.TabPages.Add(tabPage2)
            ' The page is selected before the browser is built, because the browser's Parent is
            ' taken from SelectedTab below.
            Me.tabControl_webBrowsers.SelectedTab = tabPage2

            Dim theBrowser As ExtendedWebBrowser
            theBrowser = New ExtendedWebBrowser

            ' Script-error display is fixed from _ShowErrorScript when each browser is created.
            theBrowser.ScriptErrorsSuppressed = Not _ShowErrorScript
            theBrowser.Parent = Me.tabControl_webBrowsers.SelectedTab

            theBrowser.Dock = DockStyle.Fill
            theBrowser.Name = "browserTab0"
            ' Page script can call public COM-visible members of this control through
            ' window.external.
            theBrowser.ObjectForScripting = Me
            theBrowser.WebBrowserShortcutsEnabled = False


            theBrowser.Capture = False
            '   END Of 1 tab with webBrowser

            AddHandler theBrowser.DocumentCompleted, New  _
                System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(AddressOf  _
                    TheBrowser_DocumentCompleted)

            AddHandler theBrowser.ProgressChanged, New  _
                System.Windows.Forms.WebBrowserProgressChangedEventHandler(AddressOf  _
                    TheBrowser_ProgressChanged)


            AddHandler theBrowser.Navigating, New  _
                System.Windows.Forms.WebBrowserNavigatingEventHandler(AddressOf  _
                    TheBrowser_Navigating_1)


            AddHandler theBrowser.GotFocus, New System.EventHandler(AddressOf TheBrowser_GotFocus)

            AddHandler theBrowser.NewWindow3, AddressOf DlgBrowser_NewWindow3


            AddHandler theBrowser.PreviewKeyDown, New System.Windows.Forms.PreviewKeyDownEventHandler(AddressOf TheBrowser_PreviewKeyDown)

            If RefreshTitle = True Then
                BuildTitles()
            End If

            Return (True)
        End If

        Return (False)
    End Function

    Private Sub TheBrowser_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs)
    End Sub

    ''' <summary>
    ''' Splits _TabTitles on "|" and gives each existing tab its title by position. No tabs are
    ''' created, so extra titles are ignored: "Home|Mail|News" with two tabs titles tabs 0 and 1
    ''' only. Returns True right away when _ShowStyle is 0 or there are no titles.
    ''' </summary>
    Private Function BuildTitles() As Boolean
        Dim ResultMsg As String = ""

        If _ShowStyle = 0 Or String.IsNullOrEmpty(_TabTitles) = True Then
            Return (True)
        End If

        Dim spliter(0 To 1) As String


        spliter(0) = "|"
        Dim listTitles As List(Of String) = _TabTitles.Split(spliter, StringSplitOptions.None).ToList()
        ' Each lookup selects its tab, so the tab selected before is selected again afterwards.
        Dim SelectedTab As TabPage = Me.tabControl_webBrowsers.SelectedTab

        For idx As Integer = 0 To listTitles.Count - 1
            Dim TheBrowser As ExtendedWebBrowser = Nothing

            If GetBrowserInTab(idx, TheBrowser, ResultMsg, False) = True Then
                TheBrowser.TabTitle = listTitles(idx)
            End If
        Next
        Me.tabControl_webBrowsers.SelectedTab = SelectedTab

        Return (True)
    End Function

    ''' <summary>
    ''' Looks in the selected tab. BigRetMsg is changed only on failure, when it takes the lookup's
    ''' message.
    ''' </summary>
    Private Function GetCurrentBrowser(ByRef currentBrowser As ExtendedWebBrowser, ByRef BigRetMsg As String) As Boolean
        Dim CallBackMsg As String = ""


        If GetBrowserInTab(Me.tabControl_webBrowsers.SelectedTab, currentBrowser, CallBackMsg) = True Then
            Return (True)
        End If

        BigRetMsg = CallBackMsg
        Return (False)
    End Function

    ''' <summary>
    ''' Returns the first ExtendedWebBrowser among the page's controls and selects that page as a
    ''' side effect. When none is found, TheBrowser is left untouched and an error message is set.
    ''' </summary>
    Private Function GetBrowserInTab(ByVal TabParent As System.Windows.Forms.TabPage, ByRef TheBrowser As ExtendedWebBrowser, ByRef BigRetMsg As String) As Boolean
        For Each obj In TabParent.Controls
            If TypeOf obj Is ExtendedWebBrowser Then
                TheBrowser = obj
                Me.tabControl_webBrowsers.SelectedTab = TabParent

                Return (True)
            End If
        Next

        BigRetMsg = "GetBrowserInTab (ExtendedWebBrowser not Found)"
        Return (False)
    End Function

    ''' <summary>
    ''' For an index past the last page with AddNew set, a page is appended whatever the index: with
    ''' 2 pages and Tabidx 5, the new page gets index 2. Its browser is then read from the selected
    ''' tab, which AddNewTab has just set.
    ''' </summary>
    Private Function GetBrowserInTab(ByVal Tabidx As Integer, ByRef TheBrowser As ExtendedWebBrowser, ByRef BigRetMsg As String, Optional ByVal AddNew As Boolean = False) As Boolean
        Dim CallBackMsg As String = ""

        If Me.tabControl_webBrowsers.TabPages.Count > Tabidx Then
            If GetBrowserInTab(Me.tabControl_webBrowsers.TabPages(Tabidx), TheBrowser, CallBackMsg) = True Then
                Return (True)
            Else
                BigRetMsg = CallBackMsg

                Return (False)
            End If
        End If

        If AddNew = True Then
            If AddNewTab() = True Then
                If GetCurrentBrowser(TheBrowser, CallBackMsg) = True Then
                    Return (True)
                Else
                    BigRetMsg = CallBackMsg

                    Return (False)
                End If
            Else
                BigRetMsg = "GetBrowserInTab (Bad TabIdx)"

                Return (False)
            End If
        End If

        BigRetMsg = "GetBrowserInTab (Bad TabIdx)"

        Return (False)
    End Function


    ''' <summary>
    ''' Removes every page but the first, from the last index down so the remaining indexes stay
    ''' valid while removing.
    ''' </summary>
    Private Function RemoveAllRightTab() As Boolean
        If Me.tabControl_webBrowsers.TabPages.Count > 1 Then
            For idx As Integer = Me.tabControl_webBrowsers.TabPages.Count - 1 To 1 Step -1
                Me.tabControl_webBrowsers.TabPages.Remove(Me.tabControl_webBrowsers.TabPages(idx))
            Next
        End If

        Return (True)
    End Function

    ''' <summary>
    ''' Returns the browser's UniqueGuid, or a new empty Guid when no browser is at that index.
    ''' </summary>
    Private Function GetGuidOnWebBrowser(ByVal tabIdx As Integer) As Guid
        Dim BigRetMsg As String = ""
        Dim CurBrowser As ExtendedWebBrowser = Nothing

        If GetBrowserInTab(tabIdx, CurBrowser, BigRetMsg, False) = True Then
            Return (CurBrowser.UniqueGuid)
        End If

        Return (New Guid())
    End Function

    ''' <summary>
    ''' Ignores indexes past the end and never removes the only page. Afterwards the selection moves
    ''' to Min(count - 1, pageidx). Removing index 3 of 4 selects 2, while removing index 1 of 4
    ''' selects the page that moved into index 1. Always returns True.
    ''' </summary>
    Public Function RemoveTab(ByVal pageidx As Integer) As Boolean
        ' Un tab remove arrive pour fermer un WebBrowser
        If Me.tabControl_webBrowsers.TabPages.Count > pageidx And Me.tabControl_webBrowsers.TabPages.Count <> 1 Then
            Dim RemovedTab As TabPage = Me.tabControl_webBrowsers.TabPages(pageidx)
            Me.tabControl_webBrowsers.TabPages.Remove(RemovedTab)
            ' Disposing the page disposes its browser too.
            RemovedTab.Dispose()
            Me.tabControl_webBrowsers.SelectedIndex = Min(Me.tabControl_webBrowsers.TabPages.Count - 1, pageidx)
        End If

        Return (True)
    End Function

    ''' <summary>
    ''' Collects text, HTML, id and tag of the focused element and of its parent, using "" for
    ''' missing values. It also captures the current selection text and passes all of it to
    ''' OnBodyDblClick. Returns False when the document has no active element.
    ''' </summary>
    Private Function ExecDblClick() As Boolean
        Dim BigRetMsg As String = ""

        Dim CurrentBrowser As ExtendedWebBrowser = Nothing
        GetBrowserInTab(Me.tabControl_webBrowsers.SelectedTab, CurrentBrowser, BigRetMsg)

        If Not (CurrentBrowser.Document.ActiveElement Is Nothing) Then

            Dim InnerText As String = CurrentBrowser.Document.ActiveElement.InnerText

            If String.IsNullOrEmpty(InnerText) Then
                InnerText = ""
            End If

            Dim inHtml As String = CurrentBrowser.Document.ActiveElement.InnerHtml
            If String.IsNullOrEmpty(inHtml) Then
                inHtml = ""
            End If

            Dim TheId As String = CurrentBrowser.Document.ActiveElement.Id
            If String.IsNullOrEmpty(TheId) Then
                TheId = ""
            End If

            Dim tagName As String = CurrentBrowser.Document.ActiveElement.TagName
            If String.IsNullOrEmpty(tagName) Then
                tagName = ""
            End If

            Dim parentElement As HtmlElement = CurrentBrowser.Document.ActiveElement.Parent
            Dim pId As String = ""
            Dim pTagName As String = ""

            If Not (parentElement Is Nothing) Then
                pId = parentElement.Id
                If String.IsNullOrEmpty(pId) Then
                    pId = ""
                End If

                pTagName = parentElement.TagName
                If String.IsNullOrEmpty(pTagName) Then
                    pTagName = ""
                End If

            End If

            Dim clipBoardTxt As String = ""
            Dim clipData As System.Windows.Forms.IDataObject = Clipboard.GetDataObject()
            ' GetDataObject gives a live view of the clipboard, so its content is copied out.
            Dim clipObj As New System.Windows.Forms.DataObject
            For Each clipFormat As String In clipData.GetFormats()
                clipObj.SetData(clipFormat, clipData.GetData(clipFormat))
            Next

            ' The clipboard is cleared before Copy so that GetText returns only the page
            ' selection, or an empty string when nothing is selected. The saved content is then
            ' put back.
            Clipboard.Clear()
            CurrentBrowser.Document.ExecCommand("Copy", False, Nothing)
            clipBoardTxt = Clipboard.GetText
            System.Windows.Forms.Clipboard.SetDataObject(clipObj)

            Me.OnBodyDblClick(InnerText, inHtml, TheId, tagName, pId, pTagName, clipBoardTxt)

            Return (True)
        End If


        Return (False)
    End Function
End Class
