Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports mshtml
Imports SHDocVw
Imports Microsoft.Win32

Partial Public Class WebBrowserNet
    Inherits UserControl

    ''' <summary>
    ''' Same value as the OLECMDID constant of the same name in the OLE command-target interface.
    ''' </summary>
    Enum Exec
        OLECMDID_OPTICAL_ZOOM = 63
    End Enum

    ''' <summary>
    ''' Same values as the OLECMDEXECOPT constants of the OLE command-target interface.
    ''' </summary>
    Private Enum execOpt
        OLECMDEXECOPT_DODEFAULT = 0
        OLECMDEXECOPT_PROMPTUSER = 1
        OLECMDEXECOPT_DONTPROMPTUSER = 2
        OLECMDEXECOPT_SHOWHELP = 3
    End Enum

    ''' <summary>
    ''' Turns a '#'-separated list of names into a JavaScript array literal, stores it and the start
    ''' state as page globals, then calls the page's enableEdition with "true" or "false". Example:
    ''' "a#b'c" gives ['a','b\'c']; and "###" gives []; (no entries).
    ''' </summary>
    Public Function EditTable(TableList As String, startState As Boolean, ByRef BigRetMsg As String) As Boolean
        Dim retvalue As String
        If Not [String].IsNullOrEmpty(TableList) Then
            Dim separator As String() = {"#"}
            Dim retmsg As String = ""
            Dim tableS As List(Of String) = TableList.Split(separator, StringSplitOptions.RemoveEmptyEntries).ToList()
            ' Backslashes are doubled before quotes are escaped, so the backslash added for a
            ' quote isn't doubled again; the first opening quote comes from here and the last
            ' closing one from Endarray.
            Dim table As String = tableS.Aggregate("", Function(ByVal ag As String, ByVal Current As String) If((ag.Length = 0), "'" & Current.Replace("\", "\\").Replace("'", "\'"), ag & "','" & Current.Replace("\", "\\").Replace("'", "\'")))
            Dim FirstChar As String = "["
            ' With no names the literal must be [] with no closing quote.
            Dim Endarray As String = If((table.Length = 0), "];", "'];")
            table = FirstChar & table & Endarray
            ' ajout de la table en varglobale
            Call AddGlobalVarOnScript("tableList", table)
            ' ajout d'une var booleanne _EditionEnabled (lowercase)
            Call AddGlobalVarOnScript("_EditionEnabled", startState.ToString().ToLower())
            ' appel de la fonction enableEdtion
            If Not RunScript("enableEdition", startState.ToString().ToLower(), retvalue, retmsg) Then
                BigRetMsg = retmsg
                Return False
            End If
            Return True
        End If
        ' Only a null or empty list gets here; a list of only '#' goes on with an empty array.
        BigRetMsg = "TableList is Empty"
        Return False
    End Function

    ''' <summary>
    ''' Runs "var name = value;" through the page's eval, so valeur must already be JavaScript
    ''' source, not raw text. The script is split on '#' and eval runs only the first piece, so
    ''' nothing after a '#' takes effect. Returns False, with no message, when there is no current
    ''' browser or document.
    ''' </summary>
    Public Function AddGlobalVarOnScript(varName As String, valeur As String) As Boolean
        Dim ErrMsg As String = ""
        Dim Separator As String = "#"
        Dim sep As String() = {Separator}
        Dim ScriptStr = [String].Format("var {0} = {1};", varName, valeur)
        Dim args As String() = ScriptStr.Split(sep, StringSplitOptions.RemoveEmptyEntries)
        Dim CurrentBrowser As ExtendedWebBrowser = Nothing

        If GetCurrentBrowser(CurrentBrowser, ErrMsg) Then
            Dim objDoc As System.Windows.Forms.HtmlDocument = CurrentBrowser.Document
            If IsNothing(objDoc) Then
                Return False
            Else
                objDoc.InvokeScript("eval", args)
            End If
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Checks by eval that functionName is a JavaScript function, then calls it with the
    ''' '#'-separated pieces of value as string arguments, giving its result as text in returnvalue.
    ''' Example: "1##x" passes "1", "" and "x"; an empty value passes one empty string.
    ''' </summary>
    Public Function RunScript(functionName As String, value As String, ByRef returnvalue As String, ByRef BigRetMsg As String) As Boolean
        Dim CurrentBrowser As ExtendedWebBrowser = Nothing
        Dim ErrMsg As String = ""
        Dim Separator As String = "#"
        Dim CheckExistence As Boolean

        Dim sep As String() = {Separator}
        Dim ScriptStr As String = [String].Format("var testexist = function(){{if (typeof({0}) == 'function') {{return true;}} else {{return false;}}}}; testexist();", functionName)
        Dim args2 As String() = ScriptStr.Split(sep, StringSplitOptions.RemoveEmptyEntries)
        If GetCurrentBrowser(CurrentBrowser, ErrMsg) Then
            Try
                Dim objDoc As System.Windows.Forms.HtmlDocument = CurrentBrowser.Document
                If IsNothing(objDoc) Then
                    BigRetMsg = "No document Loaded"
                    Return False
                End If
                ' Blocks the calling thread 200 ms before every probe.
                System.Threading.Thread.Sleep(200)
                ' testexist() leaves true or false as eval's value; a null or any other result
                ' counts as missing.
                CheckExistence = objDoc.InvokeScript("eval", args2) = True
                If CheckExistence Then
                    Dim args = value.Split(sep, StringSplitOptions.None)
                    returnvalue = objDoc.InvokeScript(functionName, args)
                    Return True
                Else
                    BigRetMsg = functionName & " Missing"
                    Return False
                End If
            Catch ex As Exception
                BigRetMsg = [String].Format("RunScript Exception {0}", ex.Message)
                Return False
            End Try
        End If
        BigRetMsg = [String].Format("RunScript GetCurrentBrowser Error {0}", ErrMsg)
        Return False
    End Function

    ''' <summary>
    ''' Looks for a script element with idScript as id, ignoring case, anywhere in the document. Not
    ''' found gives False with BigRetMsg untouched; errors give False with a message, so callers
    ''' tell the two apart by the message and should pass it in empty.
    ''' </summary>
    Public Function ScriptExist(idScript As String, ByRef BigRetMsg As String) As Boolean
        Try
            Dim CurrentBrowser As ExtendedWebBrowser = Nothing
            Dim ErrMsg As String = ""
            If GetCurrentBrowser(CurrentBrowser, ErrMsg) Then

                If IsNothing(CurrentBrowser.Document) Then
                    BigRetMsg = "No document Loaded"
                    Return False
                End If

                Dim doc As IHTMLDocument2 = DirectCast(CurrentBrowser.Document.DomDocument, IHTMLDocument2)
                Dim head As Object = CObj(doc).GetElementsByTagName("HEAD")

                'head is a collection, gives null when no element "head" is found
                If IsNothing(head) Then
                    BigRetMsg = "ScriptExist : No Head Tag"
                    Return False
                End If

                'head is an empty collection, when not element "head" is found too
                If head.length = 0 Then
                    BigRetMsg = "ScriptExist : No Head Tag"
                    Return False
                End If

                Dim HTMLHead As IHTMLElement = DirectCast(head(0), IHTMLElement)

                Dim objectEnumerable As Object = CObj(doc).GetElementsByTagName("SCRIPT")

                For Each scriptElement As HTMLScriptElement In objectEnumerable
                    If scriptElement.id.Equals(idScript, StringComparison.CurrentCultureIgnoreCase) Then
                        Return True
                    End If
                Next
                Return False

            Else
                BigRetMsg = ErrMsg
                Return False
            End If
        Catch ex As Exception
            BigRetMsg = "ScriptExist : " & ex.Message
            Return False
        End Try
    End Function

    Private Sub tabControl_webBrowsers_DrawItem(sender As Object, e As DrawItemEventArgs) Handles tabControl_webBrowsers.DrawItem

    End Sub

    ''' <summary>
    ''' Appends a jQuery script element to the head unless ScriptExist finds its id, so repeated
    ''' calls add it once. It loads the file from GetJSPath's folder when the file is there, else
    ''' from a fixed web address, and returns True without waiting for the load.
    ''' </summary>
    Public Function AddJQueryScript(ByRef BigRetMsg As String) As Boolean
        Try

            Dim CurrentBrowser As ExtendedWebBrowser = Nothing
            Dim ErrMsg As String = ""

            If GetCurrentBrowser(CurrentBrowser, ErrMsg) Then

                If IsNothing(CurrentBrowser.Document) Then
                    BigRetMsg = "No document Loaded"
                    Return False
                End If

                Dim doc As IHTMLDocument2 = DirectCast(CurrentBrowser.Document.DomDocument, IHTMLDocument2)

                If IsNothing(doc) Then
                    BigRetMsg = "No document Loaded"
                    Return False
                End If

                Dim head As Object = CObj(doc).head

                If IsNothing(head) Then
                    BigRetMsg = "ScriptExist : No Head Tag"
                    Return False
                End If
                Dim HTMLHead As IHTMLElement = DirectCast(head, IHTMLElement)

                ' ScriptExist failing with an error, such as no head, also leads here to
                ' insertion.
                If Not ScriptExist("jquery_1_11_3.min.js", ErrMsg) Then
                    Dim jScript = doc.createElement("script")
                    Dim pathjs = GetJSPath()
                    If Not [String].IsNullOrEmpty(pathjs) Then
                        pathjs = Path.Combine(pathjs, "jquery-1.11.3.min.js")
                        If Not File.Exists(pathjs) Then
                            pathjs = "https://203.0.113.10/common/jquery-1.11.3.min.js"
                        End If
                    Else
                        pathjs = "https://203.0.113.10/common/jquery-1.11.3.min.js"
                    End If
                    jScript.setAttribute("src", pathjs, 1)
                    ' The id ScriptExist looks for above; the two must stay equal for the
                    ' once-only check.
                    jScript.setAttribute("id", "jquery_1_11_3.min.js", 1)
                    Call CObj(HTMLHead).AppendChild(jScript)
                    ' Blocks the calling thread 500 ms after appending.
                    System.Threading.Thread.Sleep(500)
                    Return True
                Else
                    If [String].IsNullOrEmpty(ErrMsg) Then
                        Return True
                    Else
                        BigRetMsg = ErrMsg
                        Return False
                    End If
                End If
            Else

                BigRetMsg = ErrMsg
                Return False
            End If
        Catch ex As Exception
            BigRetMsg = "AddJQueryScript : " & ex.Message
            Return False
        End Try
    End Function

End Class

''' <summary>
''' ComVisible(True) exposes the type to COM; every delegate and enum below carries it too.
''' </summary>
<ComVisible(True)>
Public Delegate Sub BodyDblClickEventHandler(InnertText As String, InnertHTML As String, IDElement As String, TagElement As String, IDParent As String, TagParent As String, SelectedText As String)

<ComVisible(True)>
Public Delegate Sub BodyMouseUpEventHandler(SelectedText As String)

''' <summary>
''' Cancel is ByRef, so a handler's change to it reaches the code that raised the event.
''' </summary>
<ComVisible(True)>
Public Delegate Sub ButtonDirectEventHandler(Ordre As String, ValeurCapture As String, ByRef Cancel As Boolean, BigRetMsg As String)

<ComVisible(True)>
Public Delegate Sub CheckEmulationEventHandler(IEVersion As String, Emulation As String, Result As String)

<ComVisible(True)>
Public Delegate Sub ClickFocusEventHandler(Context As String, Focus As String)

<ComVisible(True)>
Public Delegate Sub FocusOnCtrlEventHandler(sender As String)

<ComVisible(True)>
Public Delegate Sub InvalidSiteConfianceEventHandler(ErrorMsg As String)

<ComVisible(True)>
Public Delegate Sub IsBusyEventHandler(Busy As Boolean)

<ComVisible(True)>
Public Delegate Sub PageLoadedEventHandler()

<ComVisible(True)>
Public Delegate Sub TaskDblClickEventHandler(Context As String, ByRef Focus As GanttData)

<ComVisible(True)>
Public Delegate Sub TaskUpdatedEventHandler(Context As String, ByRef Focus As GanttData)

<ComVisible(True)>
Public Enum browserTabStyle
    Normal = 0
    FlatButton = 1
    Button = 2
End Enum

<ComVisible(True)>
Public Enum emul
    Auto = 0
    V7 = 7
    V8 = 8
    V9 = 9
    V10 = 10
    V11 = 11
End Enum
