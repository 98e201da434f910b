''' <summary>
''' Keeps trusted host names in a text file, one per line, and checks or extends that list for urls.
''' ParamWebBrowser is an empty form subclass with no code of its own. SiteConfiance holds the path
''' and an on/off flag that all its methods share. IsConfiance and AddConfiance first pass the url
''' through a caller-supplied ConvertToUrl delegate, which may rewrite it, then parse it as a Uri
''' and compare its Host against the file's lines. Writes go only to a file that already exists,
''' because neither saving nor adding creates one.
''' </summary>
Public Class ParamWebBrowser
    Inherits Form
End Class

<Runtime.InteropServices.ComVisible(False)> _
Public Class SiteConfiance

#Region "Constant And Variables"
    Private _FileName As String
    ''' <summary>
    ''' Defaults to False, so IsConfiance accepts every url until this is set to True.
    ''' </summary>
    Private _EnableSiteConfiance As Boolean
#End Region

#Region "Property"
    Public Property EnableSiteConfiance() As Boolean
        Get
            Return _EnableSiteConfiance
        End Get
        Set(ByVal value As Boolean)
            _EnableSiteConfiance = value
        End Set
    End Property
#End Region

#Region "Constructor Destructor"
    ''' <summary>
    ''' Leaves the path Nothing, so IsConfiance accepts every url even when enabled, and
    ''' SaveConfianceString reports "File undefined".
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' A path that does not exist is kept as it is, so IsConfiance refuses every url with "File
    ''' Not Found" until the file is there.
    ''' </summary>
    Public Sub New(ByVal fileName As String)
        _FileName = fileName
    End Sub
#End Region

#Region "Functions"
    Public Function IsFileNameFound() As Boolean
        ' File.Exists gives False rather than throwing for a Nothing, empty or inaccessible path.
        If System.IO.File.Exists(_FileName) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' An empty file, a missing file and a read failure all give the same empty string.
    ''' </summary>
    Public Function GetConfianceString() As String
        If String.IsNullOrEmpty(_FileName) = True Then
            Return System.String.Empty
        End If
        If IsFileNameFound() = True Then
            Try
                Return System.IO.File.ReadAllText(_FileName)
            Catch
                Return System.String.Empty
            End Try
        End If
        Return System.String.Empty
    End Function

    ''' <summary>
    ''' Replaces the whole file content with urls. When the file is missing it returns False and
    ''' leaves BigRetMsg unchanged.
    ''' </summary>
    Public Function SaveConfianceString(ByVal urls As String, ByRef BigRetMsg As String) As Boolean
        If String.IsNullOrEmpty(_FileName) = True Then
            BigRetMsg = "File undefined"
            Return False
        End If

        If IsFileNameFound() = True Then
            Try
                System.IO.File.WriteAllText(_FileName, urls)
                Return True
            Catch
                ' Any write exception is reported with this same message.
                BigRetMsg = String.Format("{0} not found", _FileName)
                Return False
            End Try
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Checks run in this order: a disabled check or an unset path returns True before the url is
    ''' looked at. Any exception, including a Nothing delegate or an unparsable url, comes back as
    ''' False with its message.
    ''' </summary>
    Public Function IsConfiance(ByVal url As String, ByRef BigRetMsg As String, ByRef meth As ConvertToUrl) As Boolean
        Try
            If _EnableSiteConfiance = False Then
                Return True
            End If

            If String.IsNullOrEmpty(_FileName) = True Then
                Return True
            End If

            ' The delegate takes its argument ByRef, so any rewrite it makes to url is the text
            ' that Uri parses next.
            meth.Invoke(url)
            Dim A As New Uri(url)

            If String.IsNullOrEmpty(url) = False Then
                Dim urls As New List(Of String)
                urls.Add(url)
                If IsFileNameFound() = True Then
                    Try
                        Dim s As List(Of String) = System.IO.File.ReadAllLines(_FileName).ToList
                        If s.Contains(A.Host) Then
                            Return True
                        Else
                            BigRetMsg = String.Format("Domain {0} Not found On Confiance File.", A.Host)
                            Return False
                        End If
                    Catch ex As Exception
                        BigRetMsg = ex.Message
                        Return False
                    End Try
                Else
                    BigRetMsg = "File Not Found"
                    Return False
                End If
            Else
                BigRetMsg = "Empty Confiance FileName"
                Return False
            End If
        Catch ex As Exception
            BigRetMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Unlike IsConfiance, this ignores the enable flag. It stores only the host, the same value
    ''' IsConfiance compares.
    ''' </summary>
    Public Function AddConfiance(ByVal url As String, ByRef BigRetMsg As String, ByRef meth As ConvertToUrl) As Boolean
        If System.String.IsNullOrEmpty(url) = False Then
            Try
                meth.Invoke(url)
                Dim A As New Uri(url)

                Dim urls As New List(Of String)
                urls.Add(A.Host)
                If IsFileNameFound() = True Then
                    Try
                        Dim s As List(Of String) = System.IO.File.ReadAllLines(_FileName).ToList
                        ' A host already listed is not written again, and the call still returns
                        ' True.
                        If s.Contains(A.Host) = False Then
                            System.IO.File.AppendAllLines(_FileName, urls)
                        End If
                        Return True
                    Catch ex As Exception
                        BigRetMsg = ex.Message
                        Return False
                    End Try
                Else
                    BigRetMsg = "File Not Found"
                    Return False
                End If

            Catch ex As Exception
                BigRetMsg = ex.Message
                Return False
            End Try
        Else
            BigRetMsg = "Empty Confiance FileName"
            Return False
        End If

    End Function

    ''' <summary>
    ''' On failure, fileName receives the message text rather than a path, so callers must check the
    ''' return value before using it.
    ''' </summary>
    Public Function GetFileName(ByRef fileName As String, ByRef BigRetMsg As String) As Boolean
        If String.IsNullOrEmpty(_FileName) = True Then
            BigRetMsg = "File undefined"
            fileName = "File undefined"
            Return False
        End If

        If IsFileNameFound() = True Then
            fileName = _FileName
            Return True
        Else
            fileName = String.Format("{0} not found", _FileName)
            BigRetMsg = String.Format("{0} not found", _FileName)
            Return False
        End If
    End Function

    ''' <summary>
    ''' The path is stored whether or not the file exists. The return value only says whether it was
    ''' found.
    ''' </summary>
    Public Function SetFileName(ByVal fileName As String, ByRef BigRetMsg As String) As Boolean
        If System.IO.File.Exists(fileName) Then
            _FileName = fileName
            Return True
        Else
            BigRetMsg = "File Not Found"
            ' The missing path is kept, so the trust check refuses rather than trusts every url.
            _FileName = fileName
            Return False
        End If
    End Function
#End Region

#Region "Delegate"
    Public Delegate Sub ConvertToUrl(ByRef value As String)
#End Region

End Class
