' Extends the WinForms WebBrowser with an in-memory navigation history, per-tab state and two
' hooks into the native control. AddToHistory appends HistoryInfo entries and points
' CurrentHistoryId at the newest; GetBack, GetNext and GetCurrent move or read that index, while
' BackEnabled and ForwardEnabled test the same bounds without moving it. HistoryCaption and
' HistoryIsHTML read and write the entry at that index. AttachInterfaces forwards the native
' NewWindow3 event, and WndProc removes the hosting tab page when a child window is destroyed.
Imports SHDocVw
Imports System.Windows.Forms
Imports System.Security.Permissions
<System.Runtime.InteropServices.ComVisible(False)>
Public Class ExtendedWebBrowser
    Inherits System.Windows.Forms.WebBrowser
    ' Class to improve the functionality of the standard .NET WebBrowser control.

    Private Const WM_PARENTNOTIFY As Integer = &H210
    Private Const WM_DESTROY As Integer = 2

    ''' <summary>
    ''' Entries are kept in the order added; once the list is non-empty CurrentHistoryId stays
    ''' within 0..Count-1, and its initial 0 is never read on an empty list because every reader
    ''' checks Count first.
    ''' </summary>
    Private Histories As New List(Of HistoryInfo)
    Private CurrentHistoryId As Integer = 0
    Private _IsEditable As Boolean = False
    ''' <summary>
    ''' Generated once per instance, so each browser keeps a distinct identifier for its lifetime.
    ''' </summary>
    Private _UniqueGuid As Guid = Guid.NewGuid
    Private _UrlOriginale As String
    Private _TmpFile As String
    Private _IsMHT As Boolean = False
    Private _TabTitle As String = ""

    Public ReadOnly Property ActiveXBrowser() As SHDocVw.WebBrowser
        Get
            ' Nothing until the native control has been created.
            Return DirectCast(ActiveXInstance, SHDocVw.WebBrowser)
        End Get
    End Property

    ''' <summary>
    ''' Raised when a script of the page opens a new window (the native browser's NewWindow3).
    ''' </summary>
    Public Event NewWindow3 As SHDocVw.DWebBrowserEvents2_NewWindow3EventHandler

    ''' <summary>
    ''' Called by the WebBrowser base when the native control is attached; it hooks NewWindow3,
    ''' which carries the requested URL and flags that the managed NewWindow event lacks.
    ''' </summary>
    Protected Overrides Sub AttachInterfaces(nativeActiveXObject As Object)
        MyBase.AttachInterfaces(nativeActiveXObject)
        AddHandler DirectCast(nativeActiveXObject, SHDocVw.WebBrowser).NewWindow3, AddressOf OnNewWindow3
    End Sub

    ''' <summary>
    ''' ppDisp and Cancel are passed by reference, so values set by NewWindow3 handlers, such as
    ''' Cancel = True, flow back to the native browser.
    ''' </summary>
    Private Sub OnNewWindow3(ByRef ppDisp As Object, ByRef Cancel As Boolean, ByVal dwFlags As UInteger, ByVal bstrUrlContext As String, ByVal bstrUrl As String)
        RaiseEvent NewWindow3(ppDisp, Cancel, dwFlags, bstrUrlContext, bstrUrl)
    End Sub

    ''' <summary>
    ''' A Nothing info is ignored but still returns True. A new entry is skipped when its content
    ''' equals the current entry's ignoring case, e.g. "page.htm" while "PAGE.HTM" is current.
    ''' Otherwise it is appended at the end even after GetBack, so entries past the current one
    ''' remain. False comes only from an exception, such as a Nothing HistoryContent on the new
    ''' entry.
    ''' </summary>
    Public Function AddToHistory(info As HistoryInfo) As Boolean
        Try
            If info IsNot Nothing Then
                If Histories.Count > 0 Then
                    If Not info.HistoryContent.Equals(Histories(CurrentHistoryId).HistoryContent, StringComparison.CurrentCultureIgnoreCase) Then
                        Histories.Add(info)
                        CurrentHistoryId = Histories.Count - 1
                    End If
                Else
                    Histories.Add(info)
                    CurrentHistoryId = Histories.Count - 1
                End If
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function GetHistory() As List(Of String)
        ' Each entry is reduced to the first 10 characters of its content; a shorter one is kept whole.
        Return (From p In Histories Select p.HistoryContent.Substring(0, Math.Min(10, p.HistoryContent.Length))).ToList
    End Function
    ''' <summary>
    ''' At the first entry or on an empty list it returns False and leaves both info and the index
    ''' untouched.
    ''' </summary>
    Public Function GetBack(ByRef info As HistoryInfo) As Boolean
        If Histories.Count <> 0 And CurrentHistoryId > 0 Then
            CurrentHistoryId -= 1
            info = Histories(CurrentHistoryId)
            Return True
        End If

        Return False

    End Function
    ''' <summary>
    ''' Mirror of GetBack: at the last entry or on an empty list it returns False without changing
    ''' info.
    ''' </summary>
    Public Function GetNext(ByRef info As HistoryInfo) As Boolean
        If Histories.Count <> 0 And CurrentHistoryId < Histories.Count - 1 Then
            CurrentHistoryId += 1
            info = Histories(CurrentHistoryId)
            Return True
        End If

        Return False

    End Function
    ''' <summary>
    ''' Same test as GetBack without moving the index.
    ''' </summary>
    Public Function BackEnabled() As Boolean
        If Histories.Count <> 0 And CurrentHistoryId > 0 Then
            Return True
        End If

        Return False

    End Function

    Public Function ForwardEnabled() As Boolean
        If Histories.Count <> 0 And CurrentHistoryId < Histories.Count - 1 Then
            Return True
        End If
        Return False
    End Function

    Public Function GetCurrent(ByRef info As HistoryInfo) As Boolean
        If Histories.Count <> 0 Then
            info = Histories(CurrentHistoryId)
            Return True
        End If
        Return False
    End Function

    Public Property IsEditable As Boolean
        Get
            Return _IsEditable
        End Get
        Set(value As Boolean)
            _IsEditable = value
        End Set
    End Property

    Public ReadOnly Property UniqueGuid() As Guid
        Get
            Return _UniqueGuid
        End Get

    End Property
    Public Property UrlOriginale() As String
        Get
            Return _UrlOriginale
        End Get

        Set(value As String)
            _UrlOriginale = value
        End Set
    End Property

    Public Property TmpFile() As String
        Get
            Return _TmpFile
        End Get

        Set(value As String)
            _TmpFile = value
        End Set
    End Property
    Public Property IsMHT() As Boolean
        Get
            Return _IsMHT
        End Get

        Set(value As Boolean)
            _IsMHT = value
        End Set
    End Property

    ''' <summary>
    ''' Reads "" with no history; a set with no history is ignored.
    ''' </summary>
    Public Property HistoryCaption() As String
        Get
            If Histories.Count <> 0 Then
                Return Histories(CurrentHistoryId).Caption
            End If
            Return ""
        End Get

        Set(value As String)
            If Histories.Count <> 0 Then
                Histories(CurrentHistoryId).Caption = value
            End If
        End Set
    End Property
    Public Property HistoryIsHTML() As Boolean
        Get
            If Histories.Count <> 0 Then
                Return Histories(CurrentHistoryId).IsHTML
            End If
            Return False
        End Get

        Set(value As Boolean)
            If Histories.Count <> 0 Then
                Histories(CurrentHistoryId).IsHTML = value
            End If
        End Set
    End Property

    Public Property TabTitle() As String
        Get
            Return _TabTitle
        End Get
        Set(value As String)
            _TabTitle = value
        End Set
    End Property

    Protected Overrides Sub WndProc(ByRef m As Message)

        Select Case m.Msg

            ' A child window's destruction arrives here as WM_PARENTNOTIFY with WParam WM_DESTROY;
            ' the browser then removes its own TabPage from the owning TabControl, doing nothing
            ' in the designer or when not hosted in a tab.
            Case WM_PARENTNOTIFY

                ' Allow the container tabpage to be closed when the 
                ' middle mouse button is pressed on this browser.

                If Not Me.DesignMode Then

                    If m.WParam.ToInt32() = WM_DESTROY Then

                        Dim tPage As TabPage = TryCast(Me.Parent, TabPage)
                        If tPage IsNot Nothing Then
                            Dim myTab As TabControl = TryCast(tPage.Parent, TabControl)
                            If myTab IsNot Nothing Then
                                myTab.TabPages.Remove(tPage)
                            End If
                        End If
                    End If
                End If

                ' The message goes to DefWndProc, so the base WebBrowser WndProc never sees
                ' WM_PARENTNOTIFY.
                Me.DefWndProc(m)

            Case Else
                MyBase.WndProc(m)

        End Select
    End Sub


End Class
