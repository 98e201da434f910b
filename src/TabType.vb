' Tracks one tab's state: whether it shows generated HTML or a URL, its title, and a numbered
' history of HTML pages. AddHtmlToBackList appends a page and makes it current. GetBackHtml and
' GetForwardHtml move the current index, clamped between zero and the highest index added.
Imports System.Runtime.InteropServices

<ComVisible(False)> Public Class TabType
    Private MaxId As Integer
    Private _IsHTML As Boolean

    Private _IsInitialised As Boolean = False
    Private _TabTitle As String
    Private _CurrentBackId As String
    ''' <summary>
    ''' History pages keyed by integer; each new page gets one more than the largest key.
    ''' </summary>
    Private _BackList As New Dictionary(Of Integer, String)

    Public Property IsHTML As Boolean
        Get
            IsHTML = _IsHTML
        End Get
        Set(value As Boolean)
            _IsHTML = value
        End Set
    End Property

    Public Property IsInitialised As Boolean
        Get
            IsInitialised = _IsInitialised
        End Get
        Set(ByVal Value As Boolean)
            _IsInitialised = Value
        End Set
    End Property


    Public Property TabTitle As String
        Get
            TabTitle = _TabTitle
        End Get
        Set(ByVal Value As String)
            _TabTitle = Value
        End Set
    End Property


    ''' <summary>
    ''' Stored as a string, so each read and write converts between text and integer.
    ''' </summary>
    Public Property CurrentBackId As Integer
        Get
            CurrentBackId = CInt(_CurrentBackId)
        End Get
        Set(value As Integer)
            _CurrentBackId = CStr(value)
        End Set
    End Property

    Public Property BackList As Dictionary(Of Integer, String)
        Get
            BackList = _BackList
        End Get
        Set(value As Dictionary(Of Integer, String))
            _BackList = value
        End Set
    End Property

    Public Function AddHtmlToBackList(TheHtml As String) As Integer
        If BackList.Keys.Count = 0 Then
            _CurrentBackId = CStr(0)
        Else
            ' With keys 0, 1 and 2, the next page gets 3 and becomes current, even after stepping
            ' back.
            _CurrentBackId = CStr(BackList.Keys.Max + 1)
        End If
        MaxId = CInt(_CurrentBackId)
        BackList.Add(CurrentBackId, TheHtml)
        _IsHTML = True
        _IsInitialised = True
        Return CurrentBackId
    End Function

    ''' <summary>
    ''' Switches to URL mode without touching the HTML history and always returns zero.
    ''' </summary>
    Public Function AddUrlToBackList(Optional Init As Boolean = False) As Integer
        _IsHTML = False
        _IsInitialised = Init
        Return 0
    End Function

    Public Function GetBackHtml() As String
        ' Stepping back from index 0 gives -1, which is clamped to 0, so the first page is
        ' returned again.
        _CurrentBackId = CStr(CDbl(_CurrentBackId) - 1)
        If CDbl(_CurrentBackId) < 0 Then _CurrentBackId = CStr(0)
        GetBackHtml = BackList(CInt(_CurrentBackId))
    End Function

    Public Function GetForwardHtml() As String
        _CurrentBackId = CStr(CDbl(_CurrentBackId) + 1)
        ' MaxId is the newest index added, so forward navigation stops there.
        If CDbl(_CurrentBackId) > MaxId Then _CurrentBackId = CStr(MaxId)
        GetForwardHtml = BackList(CInt(_CurrentBackId))

    End Function

    ''' <summary>
    ''' Returns how many pages were removed.
    ''' </summary>
    Public Function ClearHistory() As Integer
        Dim Result As Integer = _BackList.Count
        _BackList.Clear()
        Return Result

    End Function

End Class
