' Exposes the designer- and COM-facing surface of the WebBrowserNet user control. It forwards
' callbacks from the __IControlEvents interface as .NET events, sets default state in the
' constructor, registers the control for COM, and wraps the tab control, URL box and embedded
' browsers in properties. Most setters write a private backing field and then call a refresh
' routine such as RefreshLayout, PerformZoom, BuildTitles or InitVersionIE, so the visible control
' follows each change at once. Layout setters clear anchoring, move or resize, then re-anchor, and
' several properties touch only the browser in the first tab page.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Reflection
Imports Microsoft.Win32
Imports SHDocVw
Imports System.Drawing.Image


Partial Public Class WebBrowserNet
    Inherits System.Windows.Forms.UserControl

#Region "Event Declarations"

    ''' <summary>
    ''' These four events are raised by the interface callbacks below; BodyDblClick carries the
    ''' clicked element's text, HTML, id and tag, the same for its parent, and the current
    ''' selection.
    ''' </summary>
    Public Event BodyDblClick As BodyDblClickEventHandler
    Public Event BodyMouseUp As BodyMouseUpEventHandler
    Public Event ButtonDirectClick As ButtonDirectEventHandler
    Public Event CheckEmulation As CheckEmulationEventHandler


    ''' <summary>
    ''' Each __IControlEvents callback is re-raised as a .NET event. RaiseEvent runs subscriber
    ''' handlers synchronously, so the empty Catch stops an exception thrown inside a handler from
    ''' travelling back to the interface caller, and that handler's failure is dropped without
    ''' notice.
    ''' </summary>
    Sub OnFocusOnCtrl(ByVal sender As String) Implements __IControlEvents.FocusOnCtrl
        Try
            RaiseEvent FocusOnCtrl(sender)
        Catch ex As Exception
        End Try
    End Sub
    Sub OnPageLoaded() Implements __IControlEvents.PageLoaded
        Try
            RaiseEvent PageLoaded()
        Catch ex As Exception
        End Try
    End Sub
    Sub OnInvalidSiteConfiance(msg As String) Implements __IControlEvents.InvalidSiteConfiance
        Try
            RaiseEvent InvalidSiteConfiance(msg)
        Catch ex As Exception
        End Try
    End Sub
    Sub OnClickFocus(Context As String, Focus As String) Implements __IControlEvents.ClickFocus
        Try
            RaiseEvent ClickFocus(Context, Focus)
        Catch ex As Exception
        End Try
    End Sub
    Sub OnTaskUpdated(Context As String, ByRef Focus As GanttData) Implements __IControlEvents.TaskUpdated
        Try
            RaiseEvent TaskUpdated(Context, Focus)
        Catch ex As Exception
        End Try
    End Sub
    Sub OnTaskDblClick(Context As String, ByRef Focus As GanttData) Implements __IControlEvents.TaskDblClick
        Try
            RaiseEvent TaskDblClick(Context, Focus)
        Catch ex As Exception
        End Try
    End Sub
    Sub OnIsBusy(Busy As Boolean) Implements __IControlEvents.IsBusy
        Try
            RaiseEvent IsBusy(Busy)
        Catch ex As Exception
        End Try
    End Sub
    Sub OnBodyDblClick(InnertText As String, InnertHTML As String, IDElement As String, TagElement As String, IDParent As String, TagParent As String, SelectedText As String) Implements __IControlEvents.BodyDblClick
        Try
            RaiseEvent BodyDblClick(InnertText, InnertHTML, IDElement, TagElement, IDParent, TagParent, SelectedText)
        Catch ex As Exception
        End Try
    End Sub
    Sub OnBodyMouseUp(SelectedText As String) Implements __IControlEvents.BodyMouseUp
        Try
            RaiseEvent BodyMouseUp(SelectedText)
        Catch ex As Exception
        End Try
    End Sub
    Sub OnButtonDirectClick(Ordre As String, ValeurCapture As String, ByRef Cancel As Boolean, BigRetMsg As String) Implements __IControlEvents.ButtonDirectClick
        Try
            RaiseEvent ButtonDirectClick(Ordre, ValeurCapture, Cancel, BigRetMsg)
        Catch ex As Exception
        End Try
    End Sub
    Sub OnCheckEmulation(IEVersion As String, Emulation As String, Result As String) Implements __IControlEvents.CheckEmulation
        Try
            ' VB's And evaluates both sides, so IEVersion is parsed even when Result is not OK.
            ' The first character is skipped and the rest must be an integer: with IEVersion "V8"
            ' and Result "OK", Substring(1) gives "8", 8 < 9, so subscribers receive "OBSOLETE".
            ' If the remaining text is not numeric, Parse throws and the Catch ends the call
            ' without raising CheckEmulation.
            If Result = "OK" And Integer.Parse(IEVersion.Substring(1)) < 9 Then
                Result = "OBSOLETE"
            End If
            ' Result is passed ByVal, so the rewrite to OBSOLETE changes only what this event
            ' carries, not the caller's variable.
            RaiseEvent CheckEmulation(IEVersion, Emulation, Result)
        Catch ex As Exception
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Backing fields are assigned directly rather than through their properties, so setter side
    ''' effects such as RefreshLayout, PerformZoom or tab removal do not run before
    ''' InitializeComponent has created the child controls they use.
    ''' </summary>
    Public Sub New()
        siteConfiance = New SiteConfiance
        tb_UrlModified = False
        _AfterSetUrl = True
        CurrentSize = 0
        _RetClickFocus = ""
        _TempDirectory = ""
        _ZOOMValue = 100
        _TimerDblClick = 500
        _TimerMouseUp = 500
        _MaxTab = 5
        _Emulation = emul.Auto
        _ShowSablier = False
        _ShowMultiTab = False
        _MultiTab = False
        _EnableSiteConfiance = True
        _JavaNewTab = True
        _DeleteTmpMHT = True
        _ShowBackForward = True
        _ShowRefresh = True
        _ShowParam = False
        _ShowAddDelTab = True
        _ShowUrl = True
        _ShowNavigator = True
        _ShowButtonDirect = False
        _UserLevel = 2
        _ShowStyle = 2
        _BrowserTab_PositionTop = 3
        InitialZoom = 100
        ' VB array bounds give the upper index, so this allocates four slots, indices 0 to 3, all
        ' initially Nothing.
        CurrentBrowser = New ExtendedWebBrowser(3) {}
        ' -1 is the starting value, outside the range of any valid tab index.
        MasterTabHtml = -1
        FirstRow = VOffset_DirectButton
        SecondRow = VOffset_DirectButton
        cpteur = 0

        InitializeComponent()

        ' Runs after InitializeComponent because it reads and changes buttons the designer code
        ' creates; the original back colour of bt_chxNewTab is kept in MultiTabBackColor and
        ' reused for Bt_Right3.
        MultiTabBackColor = bt_chxNewTab.BackColor
        SetBackJavanewTab()
        siteConfiance.EnableSiteConfiance = True
        Bt_Right3.BackColor = MultiTabBackColor
        Bt_Right7.Enabled = False
        Bt_Right8.Enabled = False
        Bt_Right9.Enabled = False
        Bt_Right10.Enabled = False
        Bt_Right11.Enabled = False
        Button6.Enabled = False
        Button1.Enabled = False
        tb_Url.Visible = _ShowUrl
        _ShowErrorScript = True
        ' The first tab is added before InitVersionIE and RefreshLayout, so the final layout pass
        ' runs with a tab page present; properties such as WebBrowser_Width index TabPages(0) and
        ' need one.
        AddNewTab(True)
        InitVersionIE()
        RefreshLayout()
    End Sub

#Region "ComRegister"
    ''' <summary>
    ''' Called during COM registration with the full class key path. The HKEY_CLASSES_ROOT prefix is
    ''' stripped because OpenSubKey takes a path relative to Registry.ClassesRoot, and the key is
    ''' opened writable so subkeys can be added.
    ''' </summary>
    <ComRegisterFunction()> Public Shared Sub RegisterClass(ByVal key As String)


        Try

            Dim sb As New StringBuilder(key)
            sb.Replace("HKEY_CLASSES_ROOT\", "")
            Dim k As RegistryKey = Registry.ClassesRoot.OpenSubKey(sb.ToString(), True)
            ' An empty Control subkey marks the class as an ActiveX control for COM hosts.
            Dim ctrl As RegistryKey = k.CreateSubKey("Control")
            ctrl.Close()
            Dim inprocServer32 As RegistryKey = k.OpenSubKey("InprocServer32", True)
            ' CodeBase records the location of the executing assembly so the COM runtime can find
            ' the file to load.
            inprocServer32.SetValue("CodeBase", Assembly.GetExecutingAssembly().CodeBase)
            inprocServer32.Close()
            k.Close()
        Catch e As Exception
            MessageBox.Show(String.Format("Error Register WebBrowserNet : {0}", e.Message))
        End Try
    End Sub


    <ComUnregisterFunction()> Public Shared Sub UnregisterClass(ByVal key As String)
        ' CodeError counts completed steps so the message shows how far unregistration got: 2
        ' means opening the class key returned but removing Control failed (for example because
        ' the key was Nothing), 3 means opening InprocServer32 failed, 4 means deleting CodeBase
        ' or closing that key failed, and 6 means every step finished.
        Dim CodeError As Integer = 0
        Try


            Dim sb As New StringBuilder(key)
            sb.Replace("HKEY_CLASSES_ROOT\", "")
            CodeError += 1
            Dim k As RegistryKey = Registry.ClassesRoot.OpenSubKey(sb.ToString(), True)
            CodeError += 1
            ' The False argument makes both deletions no-ops when the subkey or value is already
            ' gone, so running unregistration twice does not throw at these steps.
            k.DeleteSubKey("Control", False)
            CodeError += 1
            Dim inprocServer32 As RegistryKey = k.OpenSubKey("InprocServer32", True)
            CodeError += 1
            inprocServer32.DeleteValue("CodeBase", False)
            inprocServer32.Close()
            CodeError += 1
            k.Close()
            CodeError += 1
        Catch e As Exception
            Dim innerMessage As String = If(e.InnerException IsNot Nothing, e.InnerException.Message, "")
            MessageBox.Show(String.Format("Error Unregister WebBrowserNet : {0}{1}{2}{3}ErrorCode : {4}", e.Message, Environment.NewLine, innerMessage, Environment.NewLine, CodeError))
        End Try
    End Sub
#End Region

#Region "Main Properties"

    <System.ComponentModel.Category("Javascript")>
    <System.ComponentModel.Description("Autorise le Javascript a créer de nouveau Tab. Attention MultiTab est prioritaire.")>
    <System.ComponentModel.DefaultValue(True)>
    Public Property JavaNewTab() As Boolean
        Get
            Return _JavaNewTab
        End Get
        Set(ByVal value As Boolean)
            _JavaNewTab = value
            ' SetBackJavanewTab runs on every assignment, after the field is updated, just as the
            ' constructor calls it once after InitializeComponent.
            SetBackJavanewTab()
        End Set
    End Property
    <System.ComponentModel.Description("Efface les fichiers temporaires MHT lors de la fermeture.")>
    <System.ComponentModel.Category("Debug")>
    <System.ComponentModel.DefaultValue(True)>
    Public Property DeleteTmpMHT() As Boolean
        Get
            Return _DeleteTmpMHT
        End Get
        Set(ByVal value As Boolean)
            _DeleteTmpMHT = value
        End Set
    End Property


    <System.ComponentModel.Description("Donne le contenu de l'url Complete.")>
    Public ReadOnly Property CurrentFullUrl() As String
        Get
            Return tb_Url.Text
        End Get
    End Property
    <System.ComponentModel.Description("Donne le contenu de l'url Sans QueryString.")>
    Public ReadOnly Property CurrentUrl() As String
        Get
            Dim IndexPoint As Integer = tb_Url.Text.IndexOf("?")
            If IndexPoint = -1 Then
                Return tb_Url.Text
            Else
                Return tb_Url.Text.Substring(0, IndexPoint)
            End If
        End Get
    End Property
    <System.ComponentModel.Description("Donne le contenu de l'url uniquement la QueryString.")>
    Public ReadOnly Property CurrentQueryString() As String
        Get
            ' Only the text after the first '?' is returned: "page?a=1&b=2" gives "a=1&b=2". No
            ' '?' at all, or a '?' as the last character, gives an empty string.
            Dim IndexPoint As Integer = tb_Url.Text.IndexOf("?")
            If IndexPoint = -1 Then
                Return ""
            Else
                If IndexPoint + 1 = tb_Url.Text.Length Then
                    Return ""
                Else
                    Return tb_Url.Text.Substring(IndexPoint + 1)
                End If
            End If
        End Get
    End Property

    <System.ComponentModel.Description("Donne la version d'IE installé sur le PC.")>
    Public ReadOnly Property BrowserVersion() As String
        Get
            ' A temporary ExtendedWebBrowser is created on every read only to query its Version,
            ' and Using disposes it before the value is returned.
            Using Browser As New ExtendedWebBrowser
                Return Browser.Version.ToString
            End Using
        End Get

    End Property

#End Region

#Region "Background & FrameStyle"

    <System.ComponentModel.Description("Défini le niveau utilisateur 1, 2 ou 3 change les boutons de navigation  (3 => complet, 2 => pas de parametre et de NewTab 1 => uniquement back Forward et refresh")>
    <System.ComponentModel.DefaultValue(2)>
    Public Property UserLevel() As Integer
        Get
            Return _UserLevel
        End Get
        Set(ByVal value As Integer)
            _UserLevel = value
            ' Levels map to button groups: 3 and above show add/delete tab, parameters and
            ' multitab; 2 shows only add/delete tab; 1 and anything below show none. For example 7
            ' falls to Case Else and behaves like 3, while 0 or -1 match Case Is < 1 and behave
            ' like 1. The raw value is stored unchanged.
            Select Case _UserLevel
                Case 3
                    _ShowAddDelTab = True
                    _ShowParam = True
                    _ShowMultiTab = True
                Case 2
                    _ShowAddDelTab = True
                    _ShowParam = False
                    _ShowMultiTab = False
                Case 1
                    _ShowAddDelTab = False
                    _ShowParam = False
                    _ShowMultiTab = False
                Case Is < 1
                    _ShowAddDelTab = False
                    _ShowParam = False
                    _ShowMultiTab = False
                Case Else
                    _ShowAddDelTab = True
                    _ShowParam = True
                    _ShowMultiTab = True
            End Select
            ' The fields are written directly, so this single RefreshLayout call applies all three
            ' visibility flags together.
            RefreshLayout()
        End Set
    End Property
    ''' <summary>
    ''' Keeps the control, the navigator panel and the direct-button panel the same colour; the
    ''' getter reports only the control's own BackColor.
    ''' </summary>
    Property BackgroundBrowser As Color
        Get
            Return Me.BackColor
        End Get
        Set(ByVal value As Color)
            Me.BackColor = value
            Me.PanelNavigator.BackColor = value
            Me.PanelButtonDirect.BackColor = value
        End Set
    End Property

#End Region

#Region "TabControl Properties"
    'Cette partie sert a gerer la position et la taille du BrowserTab

    Property BrowserTab_Width As Integer
        Get
            Return tabControl_webBrowsers.Size.Width
        End Get
        Set(ByVal value As Integer)
            ' Anchoring is cleared while resizing and restored afterwards. WinForms records the
            ' distances to the parent's edges when Anchor is set, so the new width becomes the
            ' baseline that the tab control keeps as the user control is resized. The other layout
            ' setters below use the same pattern.
            tabControl_webBrowsers.Anchor = System.Windows.Forms.AnchorStyles.None
            Dim size As New System.Drawing.Size(value, tabControl_webBrowsers.Size.Height)
            tabControl_webBrowsers.Size = size
            ' The getter reads the live control size, not this stored width.
            _BrowserTab_Width = size.Width
            tabControl_webBrowsers.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right


        End Set
    End Property
    Property WebBrowser_Width As Integer
        Get
            ' Only the browser in the first tab page is read or changed. When GetBrowserInTab
            ' finds none, the getter returns -1 and the setter does nothing. BigRetMsg receives
            ' the lookup's message and is not used here.
            Dim Browser As ExtendedWebBrowser = Nothing
            Dim BigRetMsg As String = ""
            If GetBrowserInTab(tabControl_webBrowsers.TabPages(0), Browser, BigRetMsg) Then
                Return Browser.Size.Width
            Else
                Return -1
            End If
        End Get
        Set(ByVal value As Integer)
            Dim Browser As ExtendedWebBrowser = Nothing
            Dim BigRetMsg As String = ""
            If GetBrowserInTab(tabControl_webBrowsers.TabPages(0), Browser, BigRetMsg) Then
                Browser.Anchor = System.Windows.Forms.AnchorStyles.None
                Dim size As New System.Drawing.Size(value, Browser.Size.Height)
                Browser.Size = size
                _WebBrowser_Width = size.Width
                Browser.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            End If
        End Set
    End Property
    Property WebBrowser_PositionLeft As Integer
        Get
            Dim Browser As ExtendedWebBrowser = Nothing
            Dim BigRetMsg As String = ""
            If GetBrowserInTab(tabControl_webBrowsers.TabPages(0), Browser, BigRetMsg) Then
                Return Browser.Location.X
            Else
                ' -9999 is returned when no browser is found; unlike width, a left coordinate of 0
                ' or -1 can be a real position.
                Return -9999
            End If
        End Get
        Set(ByVal value As Integer)
            Dim Browser As ExtendedWebBrowser = Nothing
            Dim BigRetMsg As String = ""
            If GetBrowserInTab(tabControl_webBrowsers.TabPages(0), Browser, BigRetMsg) Then
                Browser.Anchor = System.Windows.Forms.AnchorStyles.None
                Dim position As New System.Drawing.Point(value, Browser.Location.Y)
                Browser.Location = position
                _WebBrowser_PositionLeft = position.X
                Browser.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            End If
        End Set
    End Property

    Property BrowserTab_PositionTop As Integer
        Get
            Return tabControl_webBrowsers.Location.Y
        End Get
        Set(ByVal value As Integer)
            tabControl_webBrowsers.Anchor = System.Windows.Forms.AnchorStyles.None
            ' Only Y changes; X is kept from the current location, with the same anchor reset as
            ' the width setter.
            Dim position As New System.Drawing.Point(tabControl_webBrowsers.Location.X, value)
            tabControl_webBrowsers.Location = position
            _BrowserTab_PositionTop = position.Y
            tabControl_webBrowsers.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right


        End Set
    End Property
    Property BrowserTab_PositionLeft As Integer
        Get
            Return tabControl_webBrowsers.Location.X
        End Get
        Set(ByVal value As Integer)
            tabControl_webBrowsers.Anchor = System.Windows.Forms.AnchorStyles.None
            Dim position As New System.Drawing.Point(value, tabControl_webBrowsers.Location.Y)
            tabControl_webBrowsers.Location = position
            ' _BrowserTab_PositionLeft is the left edge that BrowserTabStyle uses when it
            ' repositions the tab control, so a later style change keeps this value.
            _BrowserTab_PositionLeft = position.X
            tabControl_webBrowsers.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right


        End Set
    End Property
    Property BrowserTabStyle As browserTabStyle
        Get
            ' The appearance is mapped back to the enum; TabAppearance has only these three
            ' members, so the return after the Select is reached only for an out-of-range value.
            Select Case tabControl_webBrowsers.Appearance
                Case TabAppearance.Normal
                    Return browserTabStyle.Normal
                Case TabAppearance.FlatButtons
                    Return browserTabStyle.FlatButton
                Case TabAppearance.Buttons
                    Return browserTabStyle.Button
            End Select
            Return browserTabStyle.Normal 'Cas impossible mais oblige par VB
        End Get
        Set(ByVal value As browserTabStyle)
            ' Each style re-anchors like the width setter and keeps the current height. Normal
            ' shifts the control 2 pixels right of _BrowserTab_PositionLeft and makes it 6 pixels
            ' narrower than the user control: with a 400-pixel-wide control and left 0 this gives
            ' x = 2 and width 394. Button styles use the stored left and the full width. Unknown
            ' values get Normal appearance and the 6-pixel reduction, but no 2-pixel shift.
            Select Case value
                Case browserTabStyle.Normal
                    tabControl_webBrowsers.Anchor = System.Windows.Forms.AnchorStyles.None
                    tabControl_webBrowsers.Location = New Point(_BrowserTab_PositionLeft + 2, tabControl_webBrowsers.Location.Y)
                    tabControl_webBrowsers.Size = New System.Drawing.Size(Me.Size.Width - 6, tabControl_webBrowsers.Size.Height)
                    tabControl_webBrowsers.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    tabControl_webBrowsers.Appearance = TabAppearance.Normal
                Case browserTabStyle.Button
                    tabControl_webBrowsers.Anchor = System.Windows.Forms.AnchorStyles.None
                    tabControl_webBrowsers.Location = New Point(_BrowserTab_PositionLeft, tabControl_webBrowsers.Location.Y)
                    tabControl_webBrowsers.Size = New System.Drawing.Size(Me.Size.Width, tabControl_webBrowsers.Size.Height)
                    tabControl_webBrowsers.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    tabControl_webBrowsers.Appearance = TabAppearance.Buttons
                Case browserTabStyle.FlatButton
                    tabControl_webBrowsers.Anchor = System.Windows.Forms.AnchorStyles.None
                    tabControl_webBrowsers.Location = New Point(_BrowserTab_PositionLeft, tabControl_webBrowsers.Location.Y)
                    tabControl_webBrowsers.Size = New System.Drawing.Size(Me.Size.Width, tabControl_webBrowsers.Size.Height)
                    tabControl_webBrowsers.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    tabControl_webBrowsers.Appearance = TabAppearance.FlatButtons
                Case Else
                    tabControl_webBrowsers.Anchor = System.Windows.Forms.AnchorStyles.None
                    tabControl_webBrowsers.Location = New Point(_BrowserTab_PositionLeft, tabControl_webBrowsers.Location.Y)
                    tabControl_webBrowsers.Size = New System.Drawing.Size(Me.Size.Width - 6, tabControl_webBrowsers.Size.Height)
                    tabControl_webBrowsers.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
                    tabControl_webBrowsers.Appearance = TabAppearance.Normal
            End Select
        End Set
    End Property
    Property TempDirectory As String
        Get
            Return _TempDirectory
        End Get
        Set(ByVal value As String)
            ' Guarantees a trailing backslash so a file name can be appended directly: "C:\Temp"
            ' is stored as "C:\Temp\", and "C:\Temp\" is stored unchanged.
            If Not value.EndsWith("\") Then
                _TempDirectory = value & "\"
            Else
                _TempDirectory = value
            End If
        End Set
    End Property
    Property EnableSiteConfiance As Boolean
        Get
            ' There is no backing field here; the flag lives only in siteConfiance, which the
            ' constructor also sets to True.
            Return siteConfiance.EnableSiteConfiance
        End Get
        Set(ByVal value As Boolean)
            siteConfiance.EnableSiteConfiance = value
        End Set
    End Property

    Property ZOOMValue As Integer
        Get
            Return _ZOOMValue
        End Get
        Set(ByVal value As Integer)
            _ZOOMValue = value
            ' PerformZoom runs on every assignment, even when the value has not changed.
            PerformZoom()

        End Set
    End Property
    <System.ComponentModel.Description("Nom de fichier complet, avec Path pour le fichier texte des Sites de confiances")>
    <ComVisible(True)>
    Public Property FileSiteConfiance As String
        Get
            Return _FileSiteConfiance
        End Get
        Set(ByVal value As String)
            Dim raisonErreur As String = ""
            ' The name is kept only when siteConfiance accepts it. Otherwise the getter keeps
            ' returning the previous name, and the reason written to raisonErreur is not reported.
            If siteConfiance.SetFileName(value, raisonErreur) Then
                _FileSiteConfiance = value
            End If
        End Set
    End Property
    <ComVisible(True)>
    <System.ComponentModel.Description("String qui défini les titres a placer dans les onglets (Separé par des Pipes)")>
    Public Property TabTitles As String
        Get
            Return _TabTitles
        End Get
        Set(ByVal value As String)
            _TabTitles = value
            ' The string is stored first so BuildTitles reads the new value when it rebuilds the
            ' tab titles.
            BuildTitles()
        End Set
    End Property
    <ComVisible(True)>
    <System.ComponentModel.Description("retourne ou défini le tab actif (Base 1)")>
    Public Property Tab As Integer
        Get
            'En VB l'index commence à 0 ...
            Return tabControl_webBrowsers.SelectedIndex + 1
        End Get
        Set(ByVal value As Integer)
            ' Out-of-range values are clamped. With 3 tabs, 0 or -4 select the first tab because
            ' Max gives index 0, and 5 selects the third tab at index TabCount - 1 = 2. When no
            ' tab is selected, SelectedIndex is -1 and the getter returns 0.
            If value <= tabControl_webBrowsers.TabCount Then
                'En VB l'index commence à 0 ...
                tabControl_webBrowsers.SelectedIndex = Max(value - 1, 0)
            Else
                tabControl_webBrowsers.SelectedIndex = tabControl_webBrowsers.TabCount - 1
            End If
        End Set
    End Property
    Public ReadOnly Property ShowErrorScript As Boolean
        Get
            Return _ShowErrorScript
        End Get
    End Property


    <System.ComponentModel.Category("Timer")>
    <System.ComponentModel.DefaultValue(500)>
    Public Property DelayTimerDblClick() As Integer
        Get
            Return _TimerDblClick
        End Get
        Set(ByVal value As Integer)
            _TimerDblClick = value
            ' The interval is pushed into TheTimerDblClick at once, whereas TimerMouseUp below
            ' only stores its value.
            TheTimerDblClick.Interval = _TimerDblClick
        End Set
    End Property
    <System.ComponentModel.Category("Timer")>
    <System.ComponentModel.DefaultValue(500)>
    Public Property TimerMouseUp() As Integer
        Get
            Return _TimerMouseUp
        End Get
        Set(ByVal value As Integer)
            _TimerMouseUp = value
        End Set
    End Property
#End Region

#Region "Visibility Properties"
    <System.ComponentModel.Description("Affiche ou Cache les boutons de navigation.")>
    <System.ComponentModel.Category("Visibility")>
    <System.ComponentModel.DefaultValue(True)>
    Public Property ShowNavigator() As Boolean
        Get
            Return _ShowNavigator
        End Get
        Set(ByVal value As Boolean)
            ' As with the other visibility setters, the flag is stored and the whole layout is
            ' rebuilt through RefreshLayout.
            _ShowNavigator = value
            RefreshLayout()
        End Set
    End Property
    <System.ComponentModel.Category("Visibility")>
    <System.ComponentModel.Description("Affiche ou Cache l'Url")>
    <System.ComponentModel.DefaultValue(True)>
    Public Property ShowUrl() As Boolean
        Get
            Return _ShowUrl
        End Get
        Set(ByVal value As Boolean)
            _ShowUrl = value
            RefreshLayout()
        End Set
    End Property
    <System.ComponentModel.Description("Affiche ou cache les boutons de formatage, impression, sauvegarde ... ")>
    <System.ComponentModel.Category("Visibility")>
    <System.ComponentModel.DefaultValue(2)>
    Public Property ShowButtonDirect() As Boolean
        Get
            Return _ShowButtonDirect
        End Get
        Set(ByVal value As Boolean)
            _ShowButtonDirect = value
            RefreshLayout()
        End Set
    End Property

    <System.ComponentModel.Description("Selectionne le style, 1 = Unique Browser, 2 = MultiTab sans bouton et 3 Full ")>
    <System.ComponentModel.DefaultValue(2)>
    <System.ComponentModel.Category("Visibility")>
    Public Property ShowStyle() As Integer
        Get
            Return _ShowStyle
        End Get
        Set(ByVal value As Integer)
            _ShowStyle = value
            ' Styles map to three settings: 0 hides URL and navigator and turns MultiTab off; 1
            ' keeps the URL only; 2 shows both; 3 hides both but keeps MultiTab on. Any other
            ' value, for example 9, is treated as 2 and _ShowStyle is overwritten with 2, so the
            ' getter then returns 2.
            Select Case value
                Case 0
                    ' Going through the MultiTab property runs its setter, so style 0 also removes
                    ' the extra tabs. That setter calls RefreshLayout before _ShowUrl and
                    ' _ShowNavigator are updated, and the RefreshLayout at the end of this setter
                    ' applies them.
                    Me.MultiTab = False
                    _ShowUrl = False
                    _ShowNavigator = False
                Case 1
                    Me.MultiTab = True
                    _ShowUrl = True
                    _ShowNavigator = False
                Case 2
                    Me.MultiTab = True
                    _ShowUrl = True
                    _ShowNavigator = True
                Case 3
                    Me.MultiTab = True
                    _ShowUrl = False
                    _ShowNavigator = False
                Case Else
                    Me.MultiTab = True
                    _ShowUrl = True
                    _ShowNavigator = True
                    _ShowStyle = 2
            End Select
            RefreshLayout()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(5)>
    <System.ComponentModel.Description("Retourne ou défini le nombre maximum de tab maximum. l'excédent de Tab est supprimé.")>
    Public Property MaxTab As Integer
        Get
            Return _MaxTab
        End Get
        Set(ByVal value As Integer)
            'On supprime tous les Tab jusqu'a atteindre MaxTab
            Dim TabCount As Integer = tabControl_webBrowsers.TabPages.Count()
            ' Tabs are removed starting from the last one: with 5 tabs and value 3, i runs 5 then
            ' 4, selecting indices 4 and 3 and deleting each, which leaves 3 tabs. Raising MaxTab
            ' above the current count adds no tabs; it only stores the new limit.
            If value < TabCount Then
                For i As Integer = TabCount To value + 1 Step -1
                    ' Each tab is selected first, then the delete-button handler is invoked with
                    ' it as sender, as if delete had been clicked on that tab.
                    tabControl_webBrowsers.SelectTab(i - 1)
                    'Macro qui supprime le Dernier Tab PArce qu'il y a une control du
                    bt_DeleteTab_Click(tabControl_webBrowsers.SelectedTab, New System.EventArgs)
                Next
            End If
            _MaxTab = value
        End Set
    End Property
    <System.ComponentModel.Description("Valide après redémarrage de l'application.")>
    <System.ComponentModel.DefaultValue(emul.Auto)>
    Public Property Emulation As emul
        Get
            Return _Emulation
        End Get
        Set(ByVal value As emul)
            ' Only V7 to V11 are kept, and any other value, including Auto itself, ends up as
            ' Auto. InitVersionIE then runs with the stored value.
            If String.IsNullOrEmpty(value) Then
                _Emulation = emul.Auto
            Else
                If value <> emul.V10 And value <> emul.V11 And value <> emul.V7 And value <> emul.V8 And value <> emul.V9 Then
                    _Emulation = emul.Auto
                Else
                    _Emulation = value
                End If
            End If
            InitVersionIE()
        End Set
    End Property
    <System.ComponentModel.Description("Valide après redémarrage de l'application.")>
    <System.ComponentModel.DefaultValue("")>
    Public Property RetClickFocus As String
        Get
            Return _RetClickFocus
        End Get
        Set(ByVal value As String)
            _RetClickFocus = value
        End Set
    End Property
    <System.ComponentModel.Description("Affiche ou pas le sablier")>
    <System.ComponentModel.DefaultValue(False)>
    Public Property ShowSablier As Boolean
        Get
            Return Me._ShowSablier
        End Get
        Set(ByVal value As Boolean)
            Me._ShowSablier = value
        End Set

    End Property
    <System.ComponentModel.Category("Javascript")>
    <System.ComponentModel.Description("Active ou déactive la permission de créer de nouveaux Tabs (Si on le déactive on supprime les Tabs en ne gardant que le premier).")>
    <System.ComponentModel.DefaultValue(True)>
    Public Property MultiTab() As Boolean
        Get
            Return _MultiTab
        End Get
        Set(ByVal value As Boolean)
            _MultiTab = value
            ' Turning MultiTab off calls RemoveAllRightTab before the layout refresh; turning it
            ' on removes nothing.
            If _MultiTab = False Then
                RemoveAllRightTab()
            End If
            RefreshLayout()
        End Set
    End Property

#End Region

End Class
