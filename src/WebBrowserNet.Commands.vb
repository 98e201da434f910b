' Implements the edit-mode commands and the page-data bridge of the WebBrowserNet control, always
' acting on the browser in the selected tab. ButtonCommand takes a command word, runs it on that
' browser's DOM or through dialogs, switches the editing toolbar, and reports back through its two
' ByRef strings. The task methods exchange GanttData with the page script: ReadAllData parses the
' XML that the script returns, SendAllTask and SendTaskUpdated raise TaskUpdated for the host, and
' SaveOneTask passes one task into the script. ToogleWaitLabel and PositionneWait show a wait
' picture centred over the tab control and raise IsBusy.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO

Imports System.Runtime.InteropServices
Imports SHDocVw
Imports AxSHDocVw
Imports mshtml
Imports System.Threading

Imports ConstantesShared
Imports System.Runtime.InteropServices.ComTypes
Imports System.Security.Permissions
Imports System.Security.Principal
Imports System.Reflection


Partial Public Class WebBrowserNet
    Inherits System.Windows.Forms.UserControl

#Region "ButtonCommand"

    '*******************************
    'EDIT Mode Command and Rendering
    '*******************************
    Public Function ButtonCommand(ByVal Ordre As String, ByRef ValeurRetour As String, ByRef BigRetmsg As String) As Boolean


        ' Ordre selects the action; ValeurRetour is both input (a file path or comment text) and
        ' output (a path, HTML or selection); BigRetmsg carries an error or status word. Any
        ' exception, for example no browser in the selected tab, ends in the Catch with the
        ' exception message and False.
        Dim Retour As Boolean
        Dim motif As String
        Dim ActiveWebBrowser As ExtendedWebBrowser
        Dim CollHtml As HtmlElementCollection
        Dim collBody As HtmlElementCollection

        Try
            'Cancel any Wait For Document Complete
            OnFocusOnCtrl(String.Format("DIRECTCOMMAND|{0}", Ordre))

            ActiveWebBrowser = Nothing
            motif = ""
            GetBrowserInTab(tabControl_webBrowsers.SelectedTab, ActiveWebBrowser, motif)
            Select Case Ordre


                Case "EDIT"
                    ' Only the first BODY element is made editable; a page without a body returns
                    ' False before any button is changed.
                    CollHtml = ActiveWebBrowser.Document.GetElementsByTagName("BODY")
                    If CollHtml.Count = 0 Then
                        BigRetmsg = "No Body in HTML"
                        Return False
                    End If
                    CollHtml(0).SetAttribute("contentEditable", "true")
                    ' IsEditable is set together with the toolbar so that the state of the browser
                    ' and of the buttons move as one; NOEDIT below undoes exactly this set.
                    ActiveWebBrowser.IsEditable = True
                    Bt_Right4.Enabled = True
                    Bt_Right5.Enabled = True
                    Bt_Right6.Enabled = True
                    Bt_Right7.Enabled = True
                    Bt_Right8.Enabled = True
                    Bt_Right9.Enabled = True
                    Bt_Right10.Enabled = True
                    Bt_Right11.Enabled = True
                    Button6.Enabled = True
                    Bt_Right6.Enabled = True
                    Button1.Enabled = True
                    Bt_Right3.BackColor = System.Drawing.Color.FromArgb(171, 231, 255)
                    Return True

                Case "NOEDIT"
                    collBody = ActiveWebBrowser.Document.GetElementsByTagName("BODY")
                    If collBody Is Nothing Then
                        BigRetmsg = "No Body in HTML"
                        Return False
                    End If
                    Dim doc1 As mshtml.IHTMLDocument2 = ActiveWebBrowser.Document.DomDocument
                    ' Clearing the selection before editing is switched off keeps no highlighted
                    ' range on the page once it is read-only again.
                    doc1.execCommand("Unselect", False, Type.Missing)
                    collBody(0).SetAttribute("contentEditable", "false")
                    ActiveWebBrowser.IsEditable = False
                    Bt_Right4.Enabled = False
                    Bt_Right5.Enabled = False
                    Bt_Right6.Enabled = False
                    Bt_Right7.Enabled = False
                    Bt_Right8.Enabled = False
                    Bt_Right9.Enabled = False
                    Bt_Right10.Enabled = False
                    Bt_Right11.Enabled = False
                    Button6.Enabled = False
                    Bt_Right3.BackColor = MultiTabBackColor
                    Button1.Enabled = False
                    Return True

                Case "SAVE"
                    Retour = False
                    ' InnerHtml of the HTML element is what gets written, so the file holds the
                    ' head and body markup but not the enclosing html tag itself.
                    CollHtml = ActiveWebBrowser.Document.GetElementsByTagName("HTML")
                    'On Vérifie le Fichier passé en paramètre
                    If String.IsNullOrEmpty(ValeurRetour) Then
                        Retour = True
                    Else
                        Dim t As New FileInfo(ValeurRetour)
                        If Directory.Exists(t.DirectoryName) Then
                            If File.Exists(ValeurRetour) Then
                                Dim reply As System.Windows.Forms.DialogResult
                                reply = MessageBox.Show(String.Format("The file {0} Exist , Do you want to replace ?", ValeurRetour), "Warning", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
                                If reply = Windows.Forms.DialogResult.Yes Then
                                    File.WriteAllText(ValeurRetour, CollHtml(0).InnerHtml)
                                    Return True
                                ElseIf reply = Windows.Forms.DialogResult.No Then
                                    Retour = True
                                Else
                                    ' Cancel still returns True; only the status word in BigRetmsg
                                    ' tells the caller that nothing was written.
                                    BigRetmsg = "SAVECANCELED"
                                    Return True
                                End If
                            Else
                                File.WriteAllText(ValeurRetour, CollHtml(0).InnerHtml)
                                Return True
                            End If
                        Else
                            Retour = True
                        End If
                    End If

                    If Retour Then
                        'Ici on lance le SaveFileDialog
                        Dim result As System.Windows.Forms.DialogResult
                        Dim objSaveFileDialog As New SaveFileDialog()
                        objSaveFileDialog.Filter = "Web File|*.HTML;*.Htm;*.mht|All File|*.*"
                        objSaveFileDialog.AddExtension = True
                        objSaveFileDialog.OverwritePrompt = True
                        result = objSaveFileDialog.ShowDialog
                        If result = Windows.Forms.DialogResult.OK Then
                            If Not CollHtml Is Nothing Then
                                File.WriteAllText(objSaveFileDialog.FileName, CollHtml(0).InnerHtml)
                                ' The chosen path goes back through ValeurRetour; if the dialog is
                                ' dismissed, True is returned and ValeurRetour keeps the value it
                                ' came in with.
                                ValeurRetour = objSaveFileDialog.FileName
                                Return True
                            Else
                                BigRetmsg = "NOHTMLTAG"
                                Return False
                            End If

                        Else
                            Return True
                        End If
                    End If
                    Return False


                Case "PRINT"
                    PrintPreview(True, "")
                    Return True

                Case "SELECTALL"
                    ' After selecting everything, the whole document markup is returned in
                    ' ValeurRetour rather than being put on the clipboard.
                    ActiveWebBrowser.Document.ExecCommand("SelectAll", False, Nothing)
                    CollHtml = ActiveWebBrowser.Document.GetElementsByTagName("HTML")
                    If Not CollHtml Is Nothing Then
                        ValeurRetour = CollHtml(0).InnerHtml

                        Return True
                    Else
                        BigRetmsg = "NOHTMLTAG"
                        Return False
                    End If

                Case "COPY"
                    ValeurRetour = ""
                    Dim doc1 As mshtml.IHTMLDocument2 = ActiveWebBrowser.Document.DomDocument
                    Dim s1 As mshtml.IHTMLSelectionObject = doc1.selection
                    ' The HTML of the current selection range is returned, tags included, as
                    ' opposed to plain text.
                    Dim r1 As mshtml.IHTMLTxtRange = s1.createRange()
                    ValeurRetour = r1.htmlText
                    Return True

                Case "SIZE+"
                    ' The FontSize command takes the HTML sizes 1 to 7, and Min and Max keep
                    ' CurrentSize inside that range: from 7, Min(8, 7) stays 7; from 1, SIZE-
                    ' gives Max(0, 1), which stays 1.
                    CurrentSize = Min(CurrentSize + 1, 7)
                    ActiveWebBrowser.Document.ExecCommand("FontSize", False, String.Format("{0}", CurrentSize))
                    Return True


                Case "SIZE-"
                    CurrentSize = Max(CurrentSize - 1, 1)
                    ActiveWebBrowser.Document.ExecCommand("FontSize", False, String.Format("{0}", CurrentSize))
                    Return True

                Case "UNDERLINE"
                    ActiveWebBrowser.Document.ExecCommand("Underline", False, Nothing)
                    Return True

                Case "RED"
                    ActiveWebBrowser.Document.ExecCommand("ForeColor", False, "#DF4C39")
                    Return True

                Case "BLUE"
                    ActiveWebBrowser.Document.ExecCommand("ForeColor", False, "#196EEF")
                    Return True

                Case "GREEN"
                    ActiveWebBrowser.Document.ExecCommand("ForeColor", False, "#009A57")
                    Return True

                Case "YELLOW"
                    ActiveWebBrowser.Document.ExecCommand("ForeColor", False, "#FFC019")
                    Return True

                Case "BOLD"
                    ActiveWebBrowser.Document.ExecCommand("Bold", False, Nothing)
                    Return True

                Case "ITALIC"
                    ActiveWebBrowser.Document.ExecCommand("Italic", False, Nothing)
                    Return True


                Case "OPEN"
                    ' The file text is assigned to DocumentText, so the page is rebuilt from the
                    ' string and not navigated to the file; a cancelled dialog still returns True,
                    ' with ValeurRetour set to empty.
                    Dim objOpenFileDialog As New OpenFileDialog()
                    objOpenFileDialog.Filter = "Web File|*.HTML;*.Htm;*.mht|All File|*.*"
                    objOpenFileDialog.AddExtension = True
                    Dim result = objOpenFileDialog.ShowDialog
                    If result = Windows.Forms.DialogResult.OK Then
                        Dim s As String = File.ReadAllText(objOpenFileDialog.FileName)
                        ValeurRetour = objOpenFileDialog.FileName
                        ActiveWebBrowser.DocumentText = s
                        Return True
                    Else
                        ValeurRetour = ""
                        Return True
                    End If

                Case "ZOOM+"
                    ' Each step changes ZOOMValue by 10, with no bound here, and PerformZoom then
                    ' applies the new value.
                    ZOOMValue += 10
                    Call PerformZoom()
                    Return True

                Case "ZOOM-"
                    ZOOMValue -= 10
                    Call PerformZoom()
                    Return True


                Case "COMMENTS"
                    Dim doc1 As mshtml.IHTMLDocument2 = ActiveWebBrowser.Document.DomDocument
                    Dim s1 As mshtml.IHTMLSelectionObject = doc1.selection
                    Dim r1 As mshtml.IHTMLTxtRange = s1.createRange()
                    Dim Comment As String = ""
                    ' ValeurRetour here is the comment text, placed inside the span as it is
                    ' given.
                    Comment = String.Format("<span style='padding-bottom: 1px; color:black; background-color: #ffff00; margin: 0px; padding-left: 1px; padding-right: 1px; display: inline; padding-top: 1px; font-family: Calibri; font-size: 11px; border-style: none; border-width: 0px; font-weight: lighter; font-style: normal;'> {0} </span> ", ValeurRetour)
                    ' pasteHTML replaces the current selection, or inserts at the caret if nothing
                    ' is selected, with a yellow-highlighted span around ValeurRetour.
                    r1.pasteHTML(Comment)
                    Return True


                Case "DEBUG"
                    Dim doc1 As mshtml.IHTMLDocument2 = ActiveWebBrowser.Document.DomDocument
                    Dim s1 As mshtml.IHTMLSelectionObject = doc1.selection
                    Dim r1 As mshtml.IHTMLTxtRange = s1.createRange()
                    ' The text around the caret is read into locals only; this branch has no
                    ' Return of its own.
                    Dim PrevText As String = PreviousChar(r1)
                    Dim NextText As String = NextChar(r1)


                Case Else
                    BigRetmsg = "Invalid Ordre"
                    Return False
            End Select

        Catch ex As Exception
            BigRetmsg = ex.Message
            Return False
        End Try


        ' Reached by the branch without its own Return, DEBUG.
        Return False
    End Function

    ''' <summary>
    ''' Centres PictureBox1 over tabControl_webBrowsers. Example: a tab at (10, 20) sized 400 by 300
    ''' and a picture of 100 by 50 give X = 10 + 150 = 160 and Y = 20 + 125 = 145.
    ''' </summary>
    Public Function PositionneWait()

        Dim sz As System.Drawing.Size
        Dim pos As System.Drawing.Point

        sz = tabControl_webBrowsers.Size
        pos = tabControl_webBrowsers.Location

        ' A white background with alpha 0 is fully transparent, so only the image of the picture
        ' box shows over the browser.
        PictureBox1.BackColor = System.Drawing.Color.FromArgb(0, Color.White)
        Dim SzWait As System.Drawing.Size = PictureBox1.Size

        ' The / operator yields a Double that is converted back to Integer, which rounds half to
        ' even: a width of 401 gives (401 - 100) / 2 = 150.5, which becomes 150.
        PictureBox1.Location = New Point(pos.X + ((sz.Width - SzWait.Width) / 2), pos.Y + ((sz.Height - SzWait.Height) / 2))
        Return True
    End Function


    ''' <summary>
    ''' Returns the attribute value of the element with the given ID in the active tab, an empty
    ''' string when the value is missing or empty, "ErrID" when no element has that ID, or the
    ''' reason from GetBrowserInTab when no browser is found.
    ''' </summary>
    Public Function GetAttribute(ByVal ID As String, ByVal Attribute As String) As String

        Dim ActiveWebBrowser As ExtendedWebBrowser = Nothing
        Dim motif As String = ""
        If GetBrowserInTab(tabControl_webBrowsers.SelectedTab, ActiveWebBrowser, motif) Then
            Dim elmnt As HtmlElement = ActiveWebBrowser.Document.GetElementById(ID)
            If elmnt Is Nothing Then
                Return "ErrID"
            End If
            Dim StrValue As String = elmnt.GetAttribute(Attribute)
            If String.IsNullOrEmpty(StrValue) Then
                StrValue = ""
            End If
            Return StrValue
        End If
        Return motif

    End Function


    ''' <summary>
    ''' After writing the attribute, the value is read back from the element, so the caller gets
    ''' what the DOM actually holds; "ErrID" and "EmptyAttribute" report a missing element or
    ''' attribute name.
    ''' </summary>
    Public Function SetAttribute(ByVal ID As String, ByVal Attribute As String, ByVal Valeur As String) As String


        Dim motif As String = ""
        Dim ActiveWebBrowser As ExtendedWebBrowser = Nothing
        If GetBrowserInTab(tabControl_webBrowsers.SelectedTab, ActiveWebBrowser, motif) Then
            Dim elmnt As HtmlElement = ActiveWebBrowser.Document.GetElementById(ID)
            If elmnt Is Nothing Then
                Return "ErrID"
            End If
            If String.IsNullOrEmpty(Attribute) Then
                Return "EmptyAttribute"
            End If
            elmnt.SetAttribute(Attribute, Valeur)
            Return elmnt.GetAttribute(Attribute)
        End If
        Return motif
    End Function

    Public Sub SendAllTask(ByVal data As Object)
        Dim motif As String = ""
        Dim webBrowser As ExtendedWebBrowser = Nothing
        If GetCurrentBrowser(webBrowser, motif) Then
            Dim TabTask As New CollInteropVB

            ' The page's ReadAllData gives XML, which ReadAllData turns into the tasks; each is
            ' sent to the host through TaskUpdated.
            If ReadAllData(TabTask, motif) Then
                For idx As Integer = 0 To TabTask.Count - 1
                    ' data is late-bound as Object, so data.context is resolved at run time and
                    ' fails if the object has no such member.
                    OnTaskUpdated(data.context, TabTask(idx).Value)
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' Returns False when there is no current browser or data is Nothing, and True once the script
    ''' call has been made, whatever the script does with the task.
    ''' </summary>
    Public Function SaveOneTask(ByVal data As GanttData)
        Dim motif As String = ""
        Dim webBrowser As ExtendedWebBrowser = Nothing
        If GetCurrentBrowser(webBrowser, motif) Then
            If data Is Nothing Then Return False
            ' The array has two slots, indexes 0 and 1; only the first holds the task, and the
            ' second goes to SaveTask as Nothing.
            Dim LstParams(1) As Object
            LstParams(0) = data
            webBrowser.Document.InvokeScript("SaveTask", LstParams)
            Return True
        End If
        Return False
    End Function

    Public Function ReadAllData(ByRef data As CollInteropVB, ByRef BigRetMsg As String) As Boolean
        Dim motif As String = ""
        Dim webBrowser As ExtendedWebBrowser = Nothing

        ' data is replaced on entry, so a caller gets an empty collection when no browser is
        ' found, a filled one on success and Nothing after an exception.
        data = New CollInteropVB
        Try
            If GetCurrentBrowser(webBrowser, motif) Then
                Dim x As XElement
                ' The page function must return one XML string whose child elements are the tasks,
                ' for example a root holding task elements with id, start_date and so on; a parse
                ' error goes to the Catch.
                x = XElement.Parse(webBrowser.Document.InvokeScript("ReadAllData"))
                Dim tache As GanttData
                ' Only direct children named task are read; other elements are skipped, and a
                ' field whose child element is missing gets Nothing from Value.
                For Each item In x.Elements

                    If item.Name = "task" Then
                        tache = New GanttData
                        tache.id = item.Elements("id").Value
                        tache.start_date = item.Elements("start_date").Value
                        tache.end_date = item.Elements("end_date").Value
                        tache.open = item.Elements("open").Value
                        tache.parent = item.Elements("parent").Value
                        tache.progress = item.Elements("progress").Value
                        tache.text = item.Elements("text").Value
                        tache.focus = item.Elements("focus").Value
                        tache.duration = item.Elements("duration").Value
                        tache.changed = item.Elements("changed").Value
                        ' Each entry is keyed by the task's focus value and holds the whole
                        ' GanttData, which is what SendAllTask later reads through Value.
                        Dim Entry As New CollInteropObjVB(tache.focus, tache)
                        data.Add(Entry)
                    End If
                Next
                Return True
            End If
            BigRetMsg = motif
            Return False
        Catch ex As Exception
            data = Nothing
            BigRetMsg = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Can run before any browser exists, as it touches only the wait picture and the IsBusy event.
    ''' </summary>
    Public Function ToogleWaitLabel(ByVal Show As Boolean) As Boolean
        'This can be called before any browser is created.

        If _ShowSablier = True Then
            PositionneWait()
            PictureBox1.Visible = Show
            ' Refresh paints the picture at once, because the Thread.Sleep that follows blocks the
            ' UI thread for 300 ms and no normal paint could happen in that time.
            PictureBox1.Refresh()
            Thread.Sleep(300)
        End If
        ' IsBusy is raised every time, even when _ShowSablier keeps the picture hidden.
        OnIsBusy(Show)
        Return True
    End Function


    Public Sub SendValue(ByRef objs)
        'Test to see how to send a class instance object ...
        Try

            ' objs is late-bound; only a String focus raises ClickFocus, and any exception, for
            ' example a missing member, is swallowed.
            If TypeOf (objs.focus) Is String Then
                OnClickFocus(objs.context, objs.focus)
                ' _RetClickFocus is read only after OnClickFocus returns, and is written back into
                ' the ByRef argument.
                objs.RetClickFocus = _RetClickFocus

            End If
        Catch ex As Exception

        End Try

    End Sub
    Public Sub SendTaskUpdated(ByVal objs)
        'Test to communicate with the html side
        Dim TabTask As New CollInteropVB
        Dim temp As New CollInteropObjVB("id", objs.focus.id)
        TabTask.Add(temp)
        temp = New CollInteropObjVB("text", objs.focus.text)
        TabTask.Add(temp)
        TabTask.Add(New CollInteropObjVB("start_date", objs.focus.start_date.ToString))
        TabTask.Add(New CollInteropObjVB("end_date", objs.focus.end_date.ToString))
        TabTask.Add(New CollInteropObjVB("duration", objs.focus.duration))
        TabTask.Add(New CollInteropObjVB("progress", objs.focus.progress))
        TabTask.Add(New CollInteropObjVB("open", objs.focus.open))
        TabTask.Add(New CollInteropObjVB("focus", objs.focus.focus))
        TabTask.Add(New CollInteropObjVB("parent", objs.focus.parent))

        ' The task fields of objs.focus are copied into a fresh GanttData, which is what both
        ' events receive; the dates are assigned as they are here, while the collection above
        ' holds their ToString form.
        Dim UpdatedTask As New GanttData
        UpdatedTask.id = objs.focus.id
        UpdatedTask.text = objs.focus.text
        UpdatedTask.start_date = objs.focus.start_date
        UpdatedTask.end_date = objs.focus.end_date
        UpdatedTask.duration = objs.focus.duration
        UpdatedTask.progress = objs.focus.progress
        UpdatedTask.open = objs.focus.open
        UpdatedTask.focus = objs.focus.focus
        UpdatedTask.parent = objs.focus.parent

        ' TaskUpdated is raised first and ClickFocus second, the latter with the text form of the
        ' task.
        OnTaskUpdated(objs.context, UpdatedTask)
        OnClickFocus(objs.context, UpdatedTask.ToString)

    End Sub


#End Region

End Class
