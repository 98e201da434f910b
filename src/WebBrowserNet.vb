' Declares the state of a Windows Forms user control that COM clients can create through its
' ProgId. Its events are exposed through the __IControlEvents source interface, and its AutoDual
' class interface gives both early and late binding. The fields hold layout constants, display and
' behaviour settings, the browser instances and the state used to track clicks.
Imports System.ComponentModel
Imports System.Drawing.Color
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<ToolboxItem(True)> <ProgId("DotNetActiveX.WebBrowserNet")> _
<ComSourceInterfaces(GetType(__IControlEvents))> _
<ClassInterface(ClassInterfaceType.AutoDual)> _
Partial Public Class WebBrowserNet
    Inherits System.Windows.Forms.UserControl
    Implements __IControlEvents

    Private components As System.ComponentModel.IContainer

    Const VOffset_Url As Integer = 45
    Const VOffset_Navigator As Integer = 45
    Const VOffset_DirectButton As Integer = 40
    Const HOffset_Navigator As Integer = 25
    ''' <summary>
    ''' MinIEVersion and MaxIEVersion are the two ends of a version range, from 9 to 11.
    ''' </summary>
    Const MinIEVersion As Integer = 9
    Const MaxIEVersion As Integer = 11

    Dim siteConfiance As SiteConfiance
    Dim tb_UrlModified As Boolean
    Dim _AfterSetUrl As Boolean
    Dim CurrentSize As Integer

    ''' <summary>
    ''' Fields with no initializer start at Nothing, False or 0.
    ''' </summary>
    Dim _RetClickFocus As String
    Dim _TempDirectory As String
    Dim _ZOOMValue As Integer
    Dim _ISEditable As Boolean
    Dim _ShowErrorScript As Boolean
    Dim _TabTitles As String
    Dim _TimerDblClick As Integer
    Dim _TimerMouseUp As Integer
    Dim _MaxTab As Integer
    Dim _Emulation As emul
    Dim _ShowSablier As Boolean
    Dim _BrowserVersion As String
    Dim _ShowMultiTab As Boolean
    Dim _MultiTab As Boolean
    Dim _FileSiteConfiance As String
    Dim _EnableSiteConfiance As Boolean
    Dim _JavaNewTab As Boolean
    Dim _DeleteTmpMHT As Boolean

    Dim _ShowBackForward As Boolean
    Dim _ShowRefresh As Boolean
    Dim _ShowParam As Boolean
    Dim _ShowAddDelTab As Boolean
    Dim _ShowUrl As Boolean
    Dim _ShowNavigator As Boolean
    Dim _ShowButtonDirect As Boolean
    Dim _UserLevel As Integer
    Dim _ShowStyle As Integer
    Dim _jsPath As String

    Dim _LastClickPosition As Point
    Private _BrowserTab_Width As Integer
    Private _WebBrowser_Width As Integer
    Private _WebBrowser_PositionLeft As Integer
    Private _BrowserTab_PositionTop As Integer
    Private _BrowserTab_PositionLeft As Integer
    Dim InitialZoom As Integer
    ''' <summary>
    ''' Declared without bounds, so the array stays Nothing until it is given elements by ReDim or
    ''' assignment.
    ''' </summary>
    Dim CurrentBrowser() As ExtendedWebBrowser
    Dim MasterTabHtml As Integer 'to remember the index of tab that clicking has open a new masterTab
    Dim LastClickTime As Integer 'to detect double click on body
    Dim FirstRow As Integer

    Dim SecondRow As Integer
    Dim cpteur As Integer
    Dim MultiTabBackColor As Color

End Class
