Imports System.IO.Path
Imports System.Runtime.InteropServices
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.AutoDual)>
Public Class GanttData


    Private _id As Integer
    <ComVisible(True)>
    Public Property id() As Integer
        Get
            Return _id
        End Get
        Set(value As Integer)
            _id = value
        End Set
    End Property

    Private _changed As Boolean
    Public Property changed() As Boolean
        Get
            Return _changed
        End Get
        Set(value As Boolean)
            _changed = value
        End Set
    End Property

    Private _text As String
    Public Property text() As String
        Get
            Return _text
        End Get
        Set(value As String)
            _text = value
        End Set
    End Property

    Private _start_date As Date
    Public Property start_date() As Date
        Get
            Return _start_date
        End Get
        Set(value As Date)
            _start_date = value
        End Set
    End Property
    Public ReadOnly Property start_date_day() As String
        Get
            ' Uses the current culture; the 5th of a month gives "05".
            Return _start_date.ToString("dd")
        End Get
    End Property
    Public ReadOnly Property start_date_month() As String
        Get
            Return _start_date.ToString("MM")
        End Get
    End Property
    Public ReadOnly Property start_date_monthJS() As String
        Get
            ' Zero-based month: March formats as "03", parses to 3 and returns "2"; January
            ' returns "0".
            Dim m As Integer = Integer.Parse(_start_date.ToString("MM"))
            Return String.Format("{0}", m - 1)
        End Get
    End Property
    Public ReadOnly Property start_date_year() As String
        Get
            Return _start_date.ToString("yyyy")
        End Get
    End Property
    Public ReadOnly Property end_date_day() As String
        Get
            Return _end_date.ToString("dd")
        End Get
    End Property
    Public ReadOnly Property end_date_month() As String
        Get
            Return _end_date.ToString("MM")
        End Get
    End Property
    Public ReadOnly Property end_date_monthJS() As String
        Get
            ' Same zero-based conversion as start_date_monthJS, applied to the end date.
            Dim m As Integer = Integer.Parse(_end_date.ToString("MM"))
            Return String.Format("{0}", m - 1)
        End Get
    End Property
    Public ReadOnly Property end_date_year() As String
        Get
            Return _end_date.ToString("yyyy")
        End Get
    End Property

    Private _end_date As Date
    Public Property end_date() As Date
        Get
            Return _end_date
        End Get
        Set(value As Date)
            _end_date = value
        End Set
    End Property
    Public ReadOnly Property end_date_str() As String
        Get
            ' In .NET custom formats "/" is the date separator placeholder, so the character
            ' written follows the current culture.
            Return _end_date.ToString("yyyy/MM/dd")
        End Get

    End Property

    Private _duration As Integer
    Public Property duration() As Integer
        Get
            Return _duration
        End Get
        Set(value As Integer)
            _duration = value
        End Set
    End Property

    Private _progress As Double
    Public Property progress() As Double
        Get
            Return _progress
        End Get
        Set(value As Double)
            _progress = value
        End Set
    End Property

    Private _open As Boolean
    ''' <summary>
    ''' Stored as a Boolean: the setter converts the text, e.g. "True", and text that does not
    ''' convert throws InvalidCastException; the getter returns "True" or "False".
    ''' </summary>
    Public Property open() As String
        Get
            Return _open
        End Get
        Set(value As String)
            _open = value
        End Set
    End Property

    Private _focus As String
    Public Property focus() As String
        Get
            Return _focus
        End Get
        Set(value As String)
            _focus = value
        End Set
    End Property

    Private _parent As Long
    ''' <summary>
    ''' Stored as a Long: the setter converts the text to a number, e.g. "12" to 12, and the getter
    ''' returns its decimal text.
    ''' </summary>
    Public Property parent() As String
        Get
            Return _parent
        End Get
        Set(value As String)
            _parent = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        ' Each field is written as name/\value, since a backslash is no escape in composite
        ' formatting, and fields are joined by "||", e.g. "id/\7||text/\..."; dates use the
        ' current culture's general format.
        Return String.Format("id/\{0}||text/\{1}||start_date/\{2}||end_date/\{3}||duration/\{4}||progress/\{5}||open/\{6}||focus/\{7}||parent/\{8}||changed/\{9}",
                             _id, _text, _start_date, _end_date, _duration, _progress, _open, _focus, _parent, _changed)
    End Function
End Class
