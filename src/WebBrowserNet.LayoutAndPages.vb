' Hosts the browser-tab control's layout, navigation and page-loading logic. SetUrl and
' SetDocumentHtml choose a tab through GetCurrentBrowser or GetBrowserInTab, load content, and
' then refresh the back/forward buttons. RefreshLayout stacks the URL row, navigator and direct
' buttons above the tab control. A .mht address is first copied to an MHT_-prefixed temporary
' file. Dispose removes those copies when DeleteTmpMHT is set. Printing and e-mail export call
' page scripts through RunScript, so the loaded page decides whether they go ahead and what they
' return.
Imports System.IO
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Partial Public Class WebBrowserNet
    Inherits System.Windows.Forms.UserControl
    Implements __IControlEvents

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Only files of the directory whose name starts with MHT_ are deleted. These are the
            ' copies SetUrl makes through GetTempFile with the MHT_ prefix.
            If Me.DeleteTmpMHT Then
                ' When no temp directory was set, the current directory is assigned through the
                ' TempDirectory property and then scanned. GetTempFile also falls back to the
                ' current directory, so this matches where the copies were written.
                If String.IsNullOrEmpty(_TempDirectory) Then TempDirectory = IO.Directory.GetCurrentDirectory
                If IO.Directory.Exists(_TempDirectory) Then
                    For Each stmp As String In IO.Directory.EnumerateFiles(_TempDirectory)
                        If IO.Path.GetFileName(stmp).StartsWith("MHT_", StringComparison.CurrentCultureIgnoreCase) Then IO.File.Delete(stmp)
                    Next
                End If
            End If

            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block still runs the base Dispose if deleting a file throws, for example
            ' on a locked file. The exception then propagates after the base cleanup.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a unique path as directory, prefix, a new GUID and the extension. With tempDir
    ''' "D:\work", prefix "MHT_" and extension "mht", the result is "D:\work\MHT_&lt;guid&gt;.mht".
    ''' The file itself is not created here.
    ''' </summary>
    Public Function GetTempFile(str As String, Optional tempDir As String = "", Optional extension As String = "tmp", Optional ByVal prefix As String = "") As String
        Try
            Dim gIdentifiant As Guid = System.Guid.NewGuid()
            If String.IsNullOrEmpty(tempDir) Then tempDir = IO.Directory.GetCurrentDirectory
            ' Adds a trailing backslash so the prefix is not glued onto the last folder name.
            If Not String.IsNullOrEmpty(tempDir) Then If Not tempDir.EndsWith("\") Then tempDir = tempDir & "\"
            If String.IsNullOrEmpty(prefix) Then prefix = ""
            Return String.Format("{0}{1}{2}.{3}", tempDir, prefix, gIdentifiant.ToString(), extension)

        Catch ex As Exception
            Throw
        End Try


    End Function

    <ComVisible(True)>
    Public Sub takeFocus(Optional ByVal FocusControl As String = "url")

        ' The comparison ignores case. Passing "browser" does nothing; any other value, including
        ' the default "url", moves focus to the address box.
        If FocusControl.Equals("browser", StringComparison.CurrentCultureIgnoreCase) Then
            Exit Sub
        Else
            tb_Url.Focus()
        End If
    End Sub

    Public Sub Document_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Records the click as milliseconds since the start of the current hour. At minute 12,
        ' second 34, millisecond 567 this is (60*12+34)*1000+567 = 754567. The value goes back to
        ' zero at each new hour.
        Dim hms As Integer = 60 * DateTime.Now.Minute + DateTime.Now.Second
        Dim ms As Integer = hms * 1000 + DateTime.Now.Millisecond
        LastClickTime = ms
        ' TheTimerDblClick is started so its handler can compare the current time against
        ' LastClickTime.
        TheTimerDblClick.Enabled = True
        TheTimerDblClick.Start()
    End Sub

    ''' <summary>
    ''' Body "onmouseup" handler: hands the host the page's current selection.
    ''' </summary>
    Private Sub Document_MouseUpSelection(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim SelectedText As String = ""
        Dim BigRetMsg As String = ""
        ' ButtonCommand with "COPY" fills SelectedText through its ByRef argument. That text is
        ' then passed to OnBodyMouseUp.
        ButtonCommand("COPY", SelectedText, BigRetMsg)
        OnBodyMouseUp(SelectedText)
    End Sub

    Public Sub DlgBrowser_NewWindow3(ByRef ppDisp As Object, ByRef Cancel As Boolean, ByVal dwFlags As UInteger, ByVal bstrUrlContext As String, ByVal bstrUrl As String)
        ' The browser never opens its own window. When _JavaNewTab is set, the address goes to a
        ' new tab instead; otherwise the request is simply dropped.
        Cancel = True
        If _JavaNewTab Then
            ' NewTab -1 opens a new tab. FromExternal False keeps pop-up addresses out of
            ' siteConfiance.
            SetUrl(bstrUrl, -1, False, True)
        End If
    End Sub

    Private Function getOffTop() As Integer
        If _MultiTab Then
            ' With several tabs, the strip starts at the first page's display top plus the
            ' configured _BrowserTab_PositionTop.
            Return tabControl_webBrowsers.TabPages(0).DisplayRectangle.Top + _BrowserTab_PositionTop
        Else
            Dim rectPrevious As Rectangle = tabControl_webBrowsers.GetTabRect(0)
            ' In single-tab mode the value is negative: the tab header height plus the page's
            ' display top. Placing the tab control this high pushes its tab headers above the
            ' visible area.
            Return -1 * (rectPrevious.Height + tabControl_webBrowsers.TabPages(0).DisplayRectangle.Top)
        End If
    End Function

    ''' <summary>
    ''' Enables each navigation button and swaps in the grey icon whenever the current browser
    ''' cannot go that way. If no current browser is found, the buttons keep their state.
    ''' </summary>
    Private Function ToogleBackForward()
        Dim currentBrowser As ExtendedWebBrowser = Nothing
        Dim bigErrMesg As String = ""
        If GetCurrentBrowser(currentBrowser, bigErrMesg) Then
            If currentBrowser.BackEnabled Then
                bt_Back.BackgroundImage = My.Resources.arrow_left
                bt_Back.Enabled = True
            Else
                bt_Back.BackgroundImage = My.Resources.arrow_leftGris
                bt_Back.Enabled = False
            End If

            If currentBrowser.ForwardEnabled Then
                bt_Forward.BackgroundImage = My.Resources.arrow_right
                bt_Forward.Enabled = True
            Else
                bt_Forward.BackgroundImage = My.Resources.arrow_rightGris
                bt_Forward.Enabled = False
            End If
        End If

    End Function

    <ComVisible(True)>
    <Description("Rafraichi le Layout suivant ShowURL, ShowNavigator, ShowButtonDirect ... ")>
    Public Function RefreshLayout() As Boolean
        PanelButtonDirect.Visible = _ShowButtonDirect
        tb_Url.Visible = _ShowUrl
        PanelNavigator.Visible = _ShowNavigator
        bt_add.Visible = _ShowAddDelTab
        bt_DeleteTab.Visible = _ShowAddDelTab

        ' The add and delete buttons can be visible but disabled. They work only when _MultiTab is
        ' set, and their grey icons show when it is not.
        bt_add.Enabled = _MultiTab
        ToogleBackForward()
        If _MultiTab Then
            bt_DeleteTab.BackgroundImage = My.Resources.moins
            bt_add.BackgroundImage = My.Resources.plus1
        Else
            bt_DeleteTab.BackgroundImage = My.Resources.moinsGris
            bt_add.BackgroundImage = My.Resources.plus1Gris
        End If
        bt_DeleteTab.Enabled = _MultiTab
        bt_Refresh.Visible = _ShowRefresh
        bt_Back.Visible = _ShowBackForward
        bt_Forward.Visible = _ShowBackForward
        bt_Param.Visible = _ShowParam
        bt_chxNewTab.Visible = _ShowMultiTab

        ' Anchors are dropped while Top and Size are recomputed and are set again at the end, so
        ' the final anchoring starts from the new bounds.
        tabControl_webBrowsers.Anchor = AnchorStyles.None
        tb_Url.Anchor = AnchorStyles.None
        PanelButtonDirect.Anchor = AnchorStyles.None

        Dim offTop As Integer = 4
        Dim offTopnavig As Integer = 4


        ' The URL box spans the tab width minus its left margin taken on both sides. When the
        ' navigator shares the row, HOffset_Navigator is also taken off.
        tb_Url.Size = New System.Drawing.Size(tabControl_webBrowsers.Width - 2 * tb_Url.Left, tb_Url.Height)
        If _ShowNavigator Then tb_Url.Size = New System.Drawing.Size(tabControl_webBrowsers.Width - 2 * tb_Url.Left - HOffset_Navigator, tb_Url.Height)

        ' With URL and navigator, which share a row, the tabs start at 4 + 45 = 49, or 89 with
        ' direct buttons, which then sit at 49.
        If _ShowUrl And _ShowNavigator Then
            If Not _ShowButtonDirect Then
                offTop = offTop + Max(VOffset_Url, VOffset_Navigator)
            Else
                offTop = offTop + Max(VOffset_Url, VOffset_Navigator) + VOffset_DirectButton ' Boutons externes a decaler
                offTopnavig = offTopnavig + Max(VOffset_Url, VOffset_Navigator)
            End If
        End If
        ' Exactly one of the four blocks runs, since together they cover every combination of
        ' _ShowUrl and _ShowNavigator. offTop is where the tabs start; offTopnavig is where the
        ' direct-button panel sits.
        If Not _ShowUrl And _ShowNavigator Then
            If Not _ShowButtonDirect Then
                offTop = offTop + VOffset_Navigator
            Else
                offTop = offTop + Max(VOffset_DirectButton, VOffset_Navigator)
                offTopnavig = offTopnavig + 0
            End If
        End If
        If _ShowUrl And Not _ShowNavigator Then
            If Not _ShowButtonDirect Then
                offTop = offTop + VOffset_Url
            Else
                offTop = offTop + VOffset_DirectButton + VOffset_Url
                offTopnavig = offTopnavig + VOffset_Url
            End If
        End If
        ' With nothing shown above the tabs, getOffTop replaces the base value of 4 instead of
        ' adding to it.
        If Not _ShowUrl And Not _ShowNavigator Then
            If Not _ShowButtonDirect Then
                offTop = getOffTop()
            Else
                offTop = offTop + VOffset_DirectButton
            End If
        End If
        tabControl_webBrowsers.Top = offTop
        PanelButtonDirect.Top = offTopnavig
        ' The tab control fills the height from offTop down to the bottom of this control.
        tabControl_webBrowsers.Size = New System.Drawing.Size(tabControl_webBrowsers.Size.Width, Me.Size.Height - offTop)
        tabControl_webBrowsers.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        tb_Url.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        PanelButtonDirect.Anchor = AnchorStyles.Top Or AnchorStyles.Left
    End Function

    <ComVisible(True)>
    Public Function RefreshBrowser()
        Dim web As ExtendedWebBrowser = Nothing
        Dim bigMessage As String = ""
        If GetCurrentBrowser(web, bigMessage) Then
            If web IsNot Nothing Then
                ' Refreshes only the selected tab's browser, using the Completely option.
                web.Refresh(WebBrowserRefreshOption.Completely)
            End If
        End If
    End Function

    <ComVisible(True)>
    Public Function AttachParent(ParentHwd As Long, ByRef BigRetMsg As String) As Boolean
        Try
            ' The control's own window handle and ParentHwd go to APICall.SetParent. Any exception
            ' is returned as text in BigRetMsg, with False.
            APICall.SetParent(Me.Handle, ParentHwd)
            Return True
        Catch ex As Exception
            BigRetMsg = ex.Message
            Return False
        End Try
    End Function

    Public Function ISEditable(ByRef Editable As Boolean, ByRef BigRefMsg As String) As Boolean
        Try
            Dim currentBrowser As ExtendedWebBrowser = Nothing
            Dim bigMsgerror As String = ""
            If GetBrowserInTab(tabControl_webBrowsers.SelectedTab, currentBrowser, bigMsgerror) Then
                ' The answer is cached in _ISEditable as well as returned through Editable. When
                ' the selected tab has no browser, Editable is left untouched.
                _ISEditable = currentBrowser.IsEditable
                Editable = _ISEditable
                Return True
            Else
                BigRefMsg = "No WebBrowser"
                Return False
            End If
        Catch ex As Exception
            Editable = False
            BigRefMsg = ex.Message
            Return False
        End Try
    End Function

    Public Function PrintOld()
        Dim errorMsg As String = ""
        Dim currentBrowser As ExtendedWebBrowser = Nothing
        GetBrowserInTab(tabControl_webBrowsers.SelectedTab, currentBrowser, errorMsg)
        currentBrowser.ShowPrintDialog()
    End Function

    Public Function Print(Optional ByVal Direct As Boolean = True, Optional arguments As String = "")
        Dim errorMsg As String = ""
        Dim retMsg As String = ""
        Dim currentBrowser As ExtendedWebBrowser = Nothing
        GetBrowserInTab(tabControl_webBrowsers.SelectedTab, currentBrowser, errorMsg)
        ' Direct shows the print dialog straight away. Otherwise the page's snpBeforePrint script
        ' decides first.
        If Direct Then
            currentBrowser.ShowPrintDialog()
        Else
            ' If the script runs and returns "OK", the dialog is shown and snpAfterPrint follows.
            ' If it runs and returns anything else, printing is skipped. If RunScript fails, for
            ' example because the page lacks the script, the dialog is shown anyway.
            If RunScript("snpBeforePrint", arguments, retMsg, errorMsg) Then
                If retMsg = "OK" Then
                    currentBrowser.ShowPrintDialog()
                    RunScript("snpAfterPrint", arguments, retMsg, errorMsg)
                End If
            Else
                currentBrowser.ShowPrintDialog()
            End If

        End If

    End Function

    Public Function PrintPreviewOld()
        Dim errorMsg As String = ""
        Dim currentBrowser As ExtendedWebBrowser = Nothing
        GetBrowserInTab(tabControl_webBrowsers.SelectedTab, currentBrowser, errorMsg)
        currentBrowser.ShowPrintPreviewDialog()
    End Function

    Public Function PrintPreview(Optional ByVal Direct As Boolean = True, Optional arguments As String = "")
        Dim errorMsg As String = ""
        Dim retMsg As String = ""
        Dim currentBrowser As ExtendedWebBrowser = Nothing
        GetBrowserInTab(tabControl_webBrowsers.SelectedTab, currentBrowser, errorMsg)
        ' Uses the same script gating as Print, with the preview dialog in place of the print
        ' dialog.
        If Direct Then
            currentBrowser.ShowPrintPreviewDialog()
        Else
            If RunScript("snpBeforePrint", arguments, retMsg, errorMsg) Then
                If retMsg = "OK" Then
                    currentBrowser.ShowPrintPreviewDialog()
                    RunScript("snpAfterPrint", arguments, retMsg, errorMsg)
                End If
            Else
                currentBrowser.ShowPrintPreviewDialog()
            End If
        End If

    End Function

    <ComVisible(True)>
    Public Function GetEmailHTML(ByRef DocHTML As String, ByRef BigRetMsg As String, Optional arguments As String = "") As Boolean
        Dim errorMsg As String = ""
        Dim returnMsg As String = ""

        Dim currentBrowser As ExtendedWebBrowser = Nothing
        GetBrowserInTab(tabControl_webBrowsers.SelectedTab, currentBrowser, errorMsg)
        ' The HTML comes from the return value of the page's snpGetEmailHTML script, not from
        ' reading the DOM. A page without that script therefore makes this return False.
        If RunScript("snpGetEmailHTML", arguments, returnMsg, errorMsg) Then
            DocHTML = returnMsg
            Return True
        Else
            ' A fixed message stands in when RunScript fails without giving its own error text.
            If String.IsNullOrEmpty(errorMsg) Then
                BigRetMsg = "snpGetEmailHTML Error not defined."
            Else
                BigRetMsg = errorMsg
            End If
            Return False
        End If

    End Function

    Public Function TabFont(Optional FontName As String = "", Optional FontSize As Single = -1) As Boolean
        Dim font1 As Drawing.Font
        font1 = tabControl_webBrowsers.Font
        ' Any argument that is left out keeps the current tab font's value. TabFont("", 12) keeps
        ' the font family and changes only the size.
        If String.IsNullOrEmpty(FontName) Then FontName = font1.Name
        If FontSize <= 0 Then FontSize = font1.Size
        tabControl_webBrowsers.Font = New Drawing.Font(FontName, FontSize)
        Return True

    End Function

    ''' <param name="NewTab"> 
    '''                         =-1 : Add New Tab
    '''                          =0 : Current Tab
    '''                        e.g 2 : Target Tab N°2
    '''  </param>
    ''' <returns>
    '''  Numéro de l'onglet sélectionné, ou code d'erreur négatif
    '''</returns>
    ''' 
    Public Function SetDocumentHtml(Html As String, Optional NewTab As Integer = 0, Optional addToHistory As Boolean = True) As Integer
        ' The HTML marker <[SCRIPT_FOR_EDIT]> is replaced by style rules and script tags for table
        ' editing. Its HTML-escaped forms are turned back into the marker first, so the
        ' replacement below can find it.
        If String.IsNullOrEmpty(Html) Then Html = ""
        Dim fileName As String
        Dim jsPath As String = GetJSPath()
        Dim scriptAddToHead As String = ""

        If Html.Contains("&lt;[SCRIPT_FOR_EDIT]") Then Html = Html.Replace("&lt;[SCRIPT_FOR_EDIT]", "<[SCRIPT_FOR_EDIT]")
        If Html.Contains("[SCRIPT_FOR_EDIT]&gt;") Then Html = Html.Replace("<[SCRIPT_FOR_EDIT]&gt;", "<[SCRIPT_FOR_EDIT]>")
        If Html.Contains("<[SCRIPT_FOR_EDIT]>") Then

            scriptAddToHead &= "<style>" & Environment.NewLine
            scriptAddToHead &= "span[data-id]" & Environment.NewLine
            scriptAddToHead &= "{" & Environment.NewLine
            scriptAddToHead &= "display:block;" & Environment.NewLine
            scriptAddToHead &= "width:100%;" & Environment.NewLine
            scriptAddToHead &= "}" & Environment.NewLine
            scriptAddToHead &= ".tdeditable > span[data-id], .tdeditable" & Environment.NewLine
            scriptAddToHead &= "{" & Environment.NewLine
            scriptAddToHead &= "background-color: #F8F9F2;" & Environment.NewLine
            scriptAddToHead &= "}" & Environment.NewLine
            scriptAddToHead &= ".modified" & Environment.NewLine
            scriptAddToHead &= "{" & Environment.NewLine
            scriptAddToHead &= "color:blue;" & Environment.NewLine
            scriptAddToHead &= "}" & Environment.NewLine
            scriptAddToHead &= ".illegaltype" & Environment.NewLine
            scriptAddToHead &= "{" & Environment.NewLine
            scriptAddToHead &= "color:red !important;" & Environment.NewLine
            scriptAddToHead &= "}" & Environment.NewLine
            scriptAddToHead &= "</STYLE>" & Environment.NewLine

            ' A local copy from GetJSPath is used when that file exists. Otherwise the script is
            ' loaded from the remote fallback address.
            If Not String.IsNullOrEmpty(jsPath) Then
                fileName = IO.Path.Combine(jsPath, "jquery-1.11.3.min.js")
                If Not IO.File.Exists(fileName) Then
                    fileName = "https://203.0.113.10/common/jquery-1.11.3.min.js"
                End If
            Else
                fileName = "https://203.0.113.10/common/jquery-1.11.3.min.js"
            End If
            scriptAddToHead &= String.Format("<script type='text/javascript' src='{0}' id='jquery_1_11_3.min.js' ></script>{1}", fileName, Environment.NewLine)

            If Not String.IsNullOrEmpty(jsPath) Then
                fileName = IO.Path.Combine(jsPath, "EditTable.js")
                If Not IO.File.Exists(fileName) Then
                    fileName = "https://203.0.113.10/common/EditTable.js"
                End If
            Else
                fileName = "https://203.0.113.10/common/EditTable.js"
            End If
            scriptAddToHead &= String.Format("<script type='text/javascript' src='{0}' id='EditTable.js' ></script>{1}", fileName, Environment.NewLine)

            ' This inline script runs after the two loaded scripts and resets tableList and
            ' _EditionEnabled to a non-editing state.
            scriptAddToHead &= "<script type='text/javascript' >" & Environment.NewLine
            scriptAddToHead &= " var tableList = []; " & Environment.NewLine
            scriptAddToHead &= "_EditionEnabled = false; " & Environment.NewLine
            scriptAddToHead &= "</script>" & Environment.NewLine

        End If

        ' When the marker is absent, this Replace changes nothing.
        Html = Html.Replace("<[SCRIPT_FOR_EDIT]>", scriptAddToHead)

        ' Marks that the current content came from an HTML string rather than from SetUrl.
        _AfterSetUrl = False
        Dim errIdx As Integer = 0


        Dim web As ExtendedWebBrowser = New ExtendedWebBrowser
        Dim msgerror As String = ""
        ' Editing is switched off before new content loads. msgerror serves as both ByRef message
        ' arguments.
        ButtonCommand("NOEDIT", msgerror, msgerror)
        Select Case NewTab

            Case -1
                AddNewTab(True)
                If GetCurrentBrowser(web, msgerror) Then
                    web.DocumentText = Html
                Else
                    errIdx = -1
                End If

            Case 0
                If GetCurrentBrowser(web, msgerror) Then
                    web.DocumentText = Html
                Else
                    errIdx = -2
                End If
            Case Else
                ' A tab number n above 0 is 1-based, so NewTab 3 targets the browser at index 2.
                If GetBrowserInTab(NewTab - 1, web, msgerror, _MultiTab) Then
                    web.DocumentText = Html
                Else
                    errIdx = -3
                End If

        End Select

        tb_Url.Text = ""
        ' The entry stores the HTML text itself, so history can rebuild this page without a URL.
        If addToHistory Then web.AddToHistory(New HistoryInfo(True, Html, False, False, ""))

        ' On success the 1-based number of the selected tab is returned. Failures return -1 (new
        ' tab), -2 (current tab) or -3 (numbered tab).
        If errIdx = 0 Then Return tabControl_webBrowsers.SelectedIndex + 1
        Return errIdx

    End Function

    Public Function SetUrl(url As String, Optional NewTab As Integer = 0, Optional FromExternal As Boolean = True, Optional addToHistory As Boolean = True) As Integer

        ' Set to True here, in contrast to the False that SetDocumentHtml sets.
        _AfterSetUrl = True
        Dim web As ExtendedWebBrowser = New ExtendedWebBrowser
        Dim msgerror As String = ""
        ButtonCommand("NOEDIT", msgerror, msgerror)
        Select Case NewTab
            Case -1
                If AddNewTab(True) Then
                    If GetCurrentBrowser(web, msgerror) Then
                    End If
                End If

            Case 0
                ' Unlike SetDocumentHtml, NewTab 0 here looks up the browser at index 0 instead of
                ' the current one.
                If GetBrowserInTab(0, web, msgerror, False) Then
                End If
            Case Else
                If GetBrowserInTab(NewTab - 1, web, msgerror, _MultiTab) Then
                End If
        End Select

        If Not web Is Nothing Then

            web.IsMHT = False
            ' Only a .mht ending, in any case, takes the copy path.
            If url.EndsWith(".mht", StringComparison.CurrentCultureIgnoreCase) Then

                Dim tmpFileName As String
                Dim fileUri As Uri
                Dim localFilePath As String
                Dim ex As Exception
                Try
                    ' Any copy made earlier for this browser is deleted before a new one replaces
                    ' it.
                    If Not String.IsNullOrEmpty(web.TmpFile) And File.Exists(web.TmpFile) Then IO.File.Delete(web.TmpFile)
                    tmpFileName = GetTempFile(url, _TempDirectory, "mht", "MHT_")
                    fileUri = New Uri(url)
                    localFilePath = fileUri.LocalPath
                    IO.File.Copy(localFilePath, tmpFileName)
                    ' TmpFile and IsMHT make Browse navigate to the copy instead of the original.
                    ' The MHT_ prefix lets Dispose delete the copy later.
                    web.TmpFile = tmpFileName
                    web.IsMHT = True
                    ' The history entry keeps both the original url and the path of its copy.
                    If addToHistory Then web.AddToHistory(New HistoryInfo(False, url, FromExternal, web.IsMHT, web.TmpFile))
                Catch ex
                    Throw ex
                End Try


            End If
            Browse(url)
            ToogleBackForward()

        End If

        If FromExternal Then
            ' Only externally requested URLs are registered with siteConfiance.
            siteConfiance.AddConfiance(url, msgerror, AddressOf BuildUrl)
        End If
        ' The return value is the 1-based number of the tab selected afterwards.
        Return tabControl_webBrowsers.SelectedIndex + 1

    End Function

    ''' <summary>
    ''' Navigates the browser of the selected tab; an MHT page is shown through its TmpFile copy.
    ''' </summary>
    Private Sub Browse(ByVal url As String)
        Dim web As ExtendedWebBrowser = Nothing
        Dim BigRetMsg As String = ""
        If GetCurrentBrowser(web, BigRetMsg) Then
            If web.IsMHT Then url = web.TmpFile
            web.Navigate(url)
        End If
    End Sub

    ''' <summary>
    ''' Returns the raw DomDocument object of the selected tab's page, or Nothing when that tab has
    ''' no browser.
    ''' </summary>
    Public Function GetActiveDOM() As Object
        Dim errorMsg As String = ""
        Dim currentBrowser As ExtendedWebBrowser = Nothing
        If GetBrowserInTab(tabControl_webBrowsers.SelectedTab, currentBrowser, errorMsg) Then
            Return currentBrowser.Document.DomDocument
        Else
            Return Nothing
        End If
    End Function

End Class
