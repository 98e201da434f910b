''' <summary>
''' Holds one browser history entry: its HistoryContent, whether it is HTML or MHT, its temporary
''' file, the FromExternal flag and a caption. The constructor sets every field except Caption,
''' which stays Nothing until assigned, and all values remain settable afterwards.
''' ExtendedWebBrowser compares HistoryContent ignoring case to skip repeating the current entry,
''' cuts it to ten characters in GetHistory, and reads and writes Caption and IsHTML of the current
''' entry.
''' </summary>
Public Class HistoryInfo
    Private _FromExternal As Boolean
    Private _IsHTML As Boolean
    Private _Caption As String
    Private _TmpFile As String
    Private _HistoryContent As String
    Private _IsMHT As Boolean = False
    Public Sub New(ByVal isHtml As Boolean, ByVal historyContent As String, ByVal fromExternal As Boolean, ByVal isMHT As Boolean, ByVal tmpFile As String)
        _IsHTML = isHtml
        _HistoryContent = historyContent
        _IsMHT = isMHT
        _TmpFile = tmpFile
        _FromExternal = fromExternal
    End Sub

    Public Property FromExternal As Boolean
        Get
            Return _FromExternal
        End Get
        Set(value As Boolean)
            _FromExternal = value
        End Set
    End Property

    Public Property IsHTML As Boolean
        Get
            Return _IsHTML
        End Get
        Set(value As Boolean)
            _IsHTML = value
        End Set
    End Property

    Public Property Caption As String
        Get
            Return _Caption
        End Get
        Set(value As String)
            _Caption = value
        End Set
    End Property

    Public Property TmpFile As String
        Get
            Return _TmpFile
        End Get
        Set(value As String)
            _TmpFile = value
        End Set
    End Property

    Public Property HistoryContent As String
        Get
            Return _HistoryContent
        End Get
        Set(value As String)
            _HistoryContent = value
        End Set
    End Property
    Public Property IsMHT As Boolean
        Get
            Return _IsMHT
        End Get
        Set(value As Boolean)
            _IsMHT = value
        End Set
    End Property
End Class
