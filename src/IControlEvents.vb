Imports System.Runtime.InteropServices

''' <summary>
''' COM source interface of WebBrowserNet: a host that loads the control through its ProgId
''' receives these calls as the control's events.
''' </summary>
<ComVisible(True)>
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
Public Interface __IControlEvents
    Sub FocusOnCtrl(sender As String)
    Sub PageLoaded()
    Sub InvalidSiteConfiance(ErrorMsg As String)
    Sub ClickFocus(Context As String, Focus As String)
    Sub TaskUpdated(Context As String, ByRef Focus As GanttData)
    Sub TaskDblClick(Context As String, ByRef Focus As GanttData)
    Sub IsBusy(Busy As Boolean)
    Sub BodyDblClick(InnertText As String, InnertHTML As String, IDElement As String, TagElement As String, IDParent As String, TagParent As String, SelectedText As String)
    Sub BodyMouseUp(SelectedText As String)
    Sub ButtonDirectClick(Ordre As String, ValeurCapture As String, ByRef Cancel As Boolean, BigRetMsg As String)
    Sub CheckEmulation(IEVersion As String, Emulation As String, Result As String)
End Interface
