' Stand-in for Internet Explorer's COM type libraries SHDocVw (ieframe.dll) and mshtml
' (mshtml.tlb), which are not to be had here. It declares only the types and members that
' DotNetActiveX calls; nothing here implements them, as only Internet Explorer's engine does.

Namespace SHDocVw

    Public Delegate Sub DWebBrowserEvents2_NewWindow3EventHandler(ByRef ppDisp As Object, ByRef Cancel As Boolean, ByVal dwFlags As UInteger, ByVal bstrUrlContext As String, ByVal bstrUrl As String)

    ''' <summary>The native browser object behind WebBrowser.ActiveXInstance.</summary>
    Public Interface WebBrowser
        Event NewWindow3 As DWebBrowserEvents2_NewWindow3EventHandler
    End Interface

End Namespace

Namespace mshtml

    Public Interface IHTMLDocument2
        Function execCommand(ByVal cmdID As String, Optional ByVal showUI As Boolean = False, Optional ByVal value As Object = Nothing) As Boolean
        ReadOnly Property selection As IHTMLSelectionObject
        Function createElement(ByVal eTag As String) As IHTMLElement
    End Interface

    Public Interface IHTMLSelectionObject
        Function createRange() As Object
    End Interface

    Public Interface IHTMLTxtRange
        ReadOnly Property htmlText As String
        Property text As String
        Sub pasteHTML(ByVal html As String)
        Function moveStart(ByVal Unit As String, Optional ByVal Count As Integer = 1) As Integer
        Function moveEnd(ByVal Unit As String, Optional ByVal Count As Integer = 1) As Integer
    End Interface

    Public Interface IHTMLElement
        Property id As String
        Sub setAttribute(ByVal strAttributeName As String, ByVal AttributeValue As Object, Optional ByVal lFlags As Integer = 1)
    End Interface

    Public Interface IHTMLScriptElement
        Property text As String
        Property type As String
    End Interface

    Public Interface HTMLScriptElement
        Inherits IHTMLScriptElement
        Property id As String
    End Interface

End Namespace
