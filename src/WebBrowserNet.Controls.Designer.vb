Partial Class WebBrowserNet
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents tb_Url As System.Windows.Forms.TextBox
    Friend WithEvents tabControl_webBrowsers As System.Windows.Forms.TabControl
    Friend WithEvents PanelNavigator As System.Windows.Forms.Panel
    Friend WithEvents bt_add As System.Windows.Forms.Button
    Friend WithEvents bt_DeleteTab As System.Windows.Forms.Button
    Friend WithEvents bt_Refresh As System.Windows.Forms.Button
    Friend WithEvents bt_Forward As System.Windows.Forms.Button
    Friend WithEvents bt_Back As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents bt_chxNewTab As System.Windows.Forms.Button
    Friend WithEvents bt_Param As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TheTimerDblClick As System.Windows.Forms.Timer
    Friend WithEvents PanelButtonDirect As System.Windows.Forms.Panel
    Friend WithEvents Bt_Right16 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right15 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right14 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right12 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right11 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right10 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right9 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right8 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right7 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right6 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right5 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right4 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right3 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right2 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right1 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right19 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right18 As System.Windows.Forms.Button
    Friend WithEvents Bt_Right17 As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents CloseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents lb_Version As Label

    Public Event FocusOnCtrl As FocusOnCtrlEventHandler
    Public Event PageLoaded As PageLoadedEventHandler
    Public Event InvalidSiteConfiance As InvalidSiteConfianceEventHandler
    Public Event ClickFocus As ClickFocusEventHandler
    Public Event TaskUpdated As TaskUpdatedEventHandler
    Public Event TaskDblClick As TaskDblClickEventHandler
    Public Event IsBusy As IsBusyEventHandler
End Class
