Partial Class WebBrowserNet
    Inherits System.Windows.Forms.UserControl

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WebBrowserNet))
        Me.tb_Url = New System.Windows.Forms.TextBox()
        Me.tabControl_webBrowsers = New System.Windows.Forms.TabControl()
        Me.PanelNavigator = New System.Windows.Forms.Panel()
        Me.bt_Param = New System.Windows.Forms.Button()
        Me.bt_chxNewTab = New System.Windows.Forms.Button()
        Me.bt_Refresh = New System.Windows.Forms.Button()
        Me.bt_Forward = New System.Windows.Forms.Button()
        Me.bt_Back = New System.Windows.Forms.Button()
        Me.bt_DeleteTab = New System.Windows.Forms.Button()
        Me.bt_add = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Bt_Right6 = New System.Windows.Forms.Button()
        Me.Bt_Right5 = New System.Windows.Forms.Button()
        Me.Bt_Right4 = New System.Windows.Forms.Button()
        Me.Bt_Right11 = New System.Windows.Forms.Button()
        Me.Bt_Right10 = New System.Windows.Forms.Button()
        Me.Bt_Right9 = New System.Windows.Forms.Button()
        Me.Bt_Right8 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Bt_Right19 = New System.Windows.Forms.Button()
        Me.Bt_Right18 = New System.Windows.Forms.Button()
        Me.Bt_Right17 = New System.Windows.Forms.Button()
        Me.Bt_Right16 = New System.Windows.Forms.Button()
        Me.Bt_Right15 = New System.Windows.Forms.Button()
        Me.Bt_Right14 = New System.Windows.Forms.Button()
        Me.Bt_Right12 = New System.Windows.Forms.Button()
        Me.Bt_Right7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Bt_Right3 = New System.Windows.Forms.Button()
        Me.Bt_Right2 = New System.Windows.Forms.Button()
        Me.Bt_Right1 = New System.Windows.Forms.Button()
        Me.TheTimerDblClick = New System.Windows.Forms.Timer(Me.components)
        Me.PanelButtonDirect = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lb_Version = New System.Windows.Forms.Label()
        Me.PanelNavigator.SuspendLayout()
        Me.PanelButtonDirect.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tb_Url
        '
        Me.tb_Url.AcceptsReturn = True
        Me.tb_Url.AcceptsTab = True
        Me.tb_Url.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_Url.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb_Url.Location = New System.Drawing.Point(9, 19)
        Me.tb_Url.Name = "tb_Url"
        Me.tb_Url.Size = New System.Drawing.Size(780, 21)
        Me.tb_Url.TabIndex = 0
        Me.tb_Url.TabStop = False
        Me.ToolTip1.SetToolTip(Me.tb_Url, "Url")
        '
        'tabControl_webBrowsers
        '
        Me.tabControl_webBrowsers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabControl_webBrowsers.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.tabControl_webBrowsers.Location = New System.Drawing.Point(3, 46)
        Me.tabControl_webBrowsers.Margin = New System.Windows.Forms.Padding(0)
        Me.tabControl_webBrowsers.Name = "tabControl_webBrowsers"
        Me.tabControl_webBrowsers.Padding = New System.Drawing.Point(0, 0)
        Me.tabControl_webBrowsers.SelectedIndex = 0
        Me.tabControl_webBrowsers.Size = New System.Drawing.Size(1075, 710)
        Me.tabControl_webBrowsers.TabIndex = 1
        Me.tabControl_webBrowsers.TabStop = False
        '
        'PanelNavigator
        '
        Me.PanelNavigator.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelNavigator.AutoSize = True
        Me.PanelNavigator.BackColor = System.Drawing.SystemColors.Control
        Me.PanelNavigator.Controls.Add(Me.bt_Param)
        Me.PanelNavigator.Controls.Add(Me.bt_chxNewTab)
        Me.PanelNavigator.Controls.Add(Me.bt_Refresh)
        Me.PanelNavigator.Controls.Add(Me.bt_Forward)
        Me.PanelNavigator.Controls.Add(Me.bt_Back)
        Me.PanelNavigator.Controls.Add(Me.bt_DeleteTab)
        Me.PanelNavigator.Controls.Add(Me.bt_add)
        Me.PanelNavigator.Location = New System.Drawing.Point(804, 5)
        Me.PanelNavigator.Name = "PanelNavigator"
        Me.PanelNavigator.Size = New System.Drawing.Size(272, 43)
        Me.PanelNavigator.TabIndex = 17
        '
        'bt_Param
        '
        Me.bt_Param.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_Param.BackgroundImage = My.Resources.Resources.settings
        Me.bt_Param.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.bt_Param.Location = New System.Drawing.Point(26, 8)
        Me.bt_Param.Name = "bt_Param"
        Me.bt_Param.Size = New System.Drawing.Size(32, 31)
        Me.bt_Param.TabIndex = 23
        Me.ToolTip1.SetToolTip(Me.bt_Param, "Parameters")
        Me.bt_Param.UseVisualStyleBackColor = True
        '
        'bt_chxNewTab
        '
        Me.bt_chxNewTab.AccessibleRole = System.Windows.Forms.AccessibleRole.OutlineButton
        Me.bt_chxNewTab.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_chxNewTab.BackgroundImage = My.Resources.Resources.multitab
        Me.bt_chxNewTab.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.bt_chxNewTab.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.bt_chxNewTab.FlatAppearance.BorderSize = 0
        Me.bt_chxNewTab.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bt_chxNewTab.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_chxNewTab.Location = New System.Drawing.Point(61, 8)
        Me.bt_chxNewTab.Name = "bt_chxNewTab"
        Me.bt_chxNewTab.Size = New System.Drawing.Size(32, 31)
        Me.bt_chxNewTab.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.bt_chxNewTab, "Javascript Multi Tab")
        Me.bt_chxNewTab.UseVisualStyleBackColor = True
        '
        'bt_Refresh
        '
        Me.bt_Refresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_Refresh.BackgroundImage = My.Resources.Resources.refresh_blue
        Me.bt_Refresh.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.bt_Refresh.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_Refresh.Location = New System.Drawing.Point(236, 8)
        Me.bt_Refresh.Name = "bt_Refresh"
        Me.bt_Refresh.Size = New System.Drawing.Size(32, 31)
        Me.bt_Refresh.TabIndex = 21
        Me.bt_Refresh.TabStop = False
        Me.ToolTip1.SetToolTip(Me.bt_Refresh, "Refresh")
        Me.bt_Refresh.UseVisualStyleBackColor = True
        '
        'bt_Forward
        '
        Me.bt_Forward.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_Forward.BackgroundImage = My.Resources.Resources.arrow_right
        Me.bt_Forward.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.bt_Forward.FlatAppearance.BorderSize = 0
        Me.bt_Forward.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_Forward.Location = New System.Drawing.Point(201, 8)
        Me.bt_Forward.Name = "bt_Forward"
        Me.bt_Forward.Size = New System.Drawing.Size(32, 31)
        Me.bt_Forward.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.bt_Forward, "Forward")
        Me.bt_Forward.UseVisualStyleBackColor = True
        '
        'bt_Back
        '
        Me.bt_Back.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_Back.BackgroundImage = My.Resources.Resources.arrow_left
        Me.bt_Back.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.bt_Back.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.bt_Back.FlatAppearance.BorderSize = 0
        Me.bt_Back.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bt_Back.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_Back.Location = New System.Drawing.Point(166, 8)
        Me.bt_Back.Name = "bt_Back"
        Me.bt_Back.Size = New System.Drawing.Size(32, 31)
        Me.bt_Back.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.bt_Back, "Back")
        Me.bt_Back.UseVisualStyleBackColor = True
        '
        'bt_DeleteTab
        '
        Me.bt_DeleteTab.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_DeleteTab.BackgroundImage = My.Resources.Resources.moins
        Me.bt_DeleteTab.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.bt_DeleteTab.Location = New System.Drawing.Point(131, 8)
        Me.bt_DeleteTab.Name = "bt_DeleteTab"
        Me.bt_DeleteTab.Size = New System.Drawing.Size(32, 31)
        Me.bt_DeleteTab.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.bt_DeleteTab, "Delete Current Tab")
        Me.bt_DeleteTab.UseVisualStyleBackColor = True
        '
        'bt_add
        '
        Me.bt_add.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_add.BackgroundImage = My.Resources.Resources.plus1
        Me.bt_add.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.bt_add.Location = New System.Drawing.Point(96, 8)
        Me.bt_add.Name = "bt_add"
        Me.bt_add.Size = New System.Drawing.Size(32, 31)
        Me.bt_add.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.bt_add, "Add Empty New Tab")
        Me.bt_add.UseVisualStyleBackColor = True
        '
        'Bt_Right6
        '
        Me.Bt_Right6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Bt_Right6.CausesValidation = False
        Me.Bt_Right6.Enabled = False
        Me.Bt_Right6.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_Right6.Location = New System.Drawing.Point(169, 10)
        Me.Bt_Right6.Margin = New System.Windows.Forms.Padding(2)
        Me.Bt_Right6.Name = "Bt_Right6"
        Me.Bt_Right6.Size = New System.Drawing.Size(24, 24)
        Me.Bt_Right6.TabIndex = 0
        Me.Bt_Right6.Tag = "ITALIC"
        Me.Bt_Right6.Text = "I"
        Me.ToolTip1.SetToolTip(Me.Bt_Right6, "Italic")
        Me.Bt_Right6.UseCompatibleTextRendering = True
        Me.Bt_Right6.UseVisualStyleBackColor = True
        '
        'Bt_Right5
        '
        Me.Bt_Right5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Bt_Right5.Enabled = False
        Me.Bt_Right5.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_Right5.Location = New System.Drawing.Point(141, 10)
        Me.Bt_Right5.Margin = New System.Windows.Forms.Padding(2)
        Me.Bt_Right5.Name = "Bt_Right5"
        Me.Bt_Right5.Size = New System.Drawing.Size(24, 24)
        Me.Bt_Right5.TabIndex = 0
        Me.Bt_Right5.Tag = "UNDERLINE"
        Me.Bt_Right5.Text = "U"
        Me.ToolTip1.SetToolTip(Me.Bt_Right5, "Underline")
        Me.Bt_Right5.UseCompatibleTextRendering = True
        Me.Bt_Right5.UseMnemonic = False
        Me.Bt_Right5.UseVisualStyleBackColor = True
        '
        'Bt_Right4
        '
        Me.Bt_Right4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Bt_Right4.Enabled = False
        Me.Bt_Right4.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Bt_Right4.Location = New System.Drawing.Point(113, 10)
        Me.Bt_Right4.Margin = New System.Windows.Forms.Padding(2)
        Me.Bt_Right4.Name = "Bt_Right4"
        Me.Bt_Right4.Size = New System.Drawing.Size(24, 24)
        Me.Bt_Right4.TabIndex = 0
        Me.Bt_Right4.Tag = "BOLD"
        Me.Bt_Right4.Text = "B"
        Me.ToolTip1.SetToolTip(Me.Bt_Right4, "Bold")
        Me.Bt_Right4.UseCompatibleTextRendering = True
        Me.Bt_Right4.UseMnemonic = False
        Me.Bt_Right4.UseVisualStyleBackColor = True
        '
        'Bt_Right11
        '
        Me.Bt_Right11.BackColor = System.Drawing.Color.Yellow
        Me.Bt_Right11.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Bt_Right11.Location = New System.Drawing.Point(265, 22)
        Me.Bt_Right11.Margin = New System.Windows.Forms.Padding(0, 0, 2, 2)
        Me.Bt_Right11.Name = "Bt_Right11"
        Me.Bt_Right11.Size = New System.Drawing.Size(12, 12)
        Me.Bt_Right11.TabIndex = 0
        Me.Bt_Right11.Tag = "YELLOW"
        Me.ToolTip1.SetToolTip(Me.Bt_Right11, "Set selection in Yellow")
        Me.Bt_Right11.UseVisualStyleBackColor = False
        '
        'Bt_Right10
        '
        Me.Bt_Right10.BackColor = System.Drawing.Color.Blue
        Me.Bt_Right10.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Bt_Right10.Location = New System.Drawing.Point(265, 10)
        Me.Bt_Right10.Margin = New System.Windows.Forms.Padding(0, 2, 2, 0)
        Me.Bt_Right10.Name = "Bt_Right10"
        Me.Bt_Right10.Size = New System.Drawing.Size(12, 12)
        Me.Bt_Right10.TabIndex = 0
        Me.Bt_Right10.Tag = "BLUE"
        Me.ToolTip1.SetToolTip(Me.Bt_Right10, "Set selection in Blue")
        Me.Bt_Right10.UseVisualStyleBackColor = False
        '
        'Bt_Right9
        '
        Me.Bt_Right9.BackColor = System.Drawing.Color.Lime
        Me.Bt_Right9.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Bt_Right9.FlatAppearance.BorderSize = 0
        Me.Bt_Right9.Location = New System.Drawing.Point(253, 22)
        Me.Bt_Right9.Margin = New System.Windows.Forms.Padding(2, 0, 0, 2)
        Me.Bt_Right9.Name = "Bt_Right9"
        Me.Bt_Right9.Size = New System.Drawing.Size(12, 12)
        Me.Bt_Right9.TabIndex = 0
        Me.Bt_Right9.Tag = "GREEN"
        Me.ToolTip1.SetToolTip(Me.Bt_Right9, "Set selection in Green")
        Me.Bt_Right9.UseVisualStyleBackColor = False
        '
        'Bt_Right8
        '
        Me.Bt_Right8.BackColor = System.Drawing.Color.Red
        Me.Bt_Right8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Bt_Right8.Location = New System.Drawing.Point(253, 10)
        Me.Bt_Right8.Margin = New System.Windows.Forms.Padding(2, 2, 0, 0)
        Me.Bt_Right8.Name = "Bt_Right8"
        Me.Bt_Right8.Size = New System.Drawing.Size(12, 12)
        Me.Bt_Right8.TabIndex = 0
        Me.Bt_Right8.Tag = "RED"
        Me.ToolTip1.SetToolTip(Me.Bt_Right8, "Set selection in Red")
        Me.Bt_Right8.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button2.Image = My.Resources.Resources.ToWord
        Me.Button2.Location = New System.Drawing.Point(463, 10)
        Me.Button2.Margin = New System.Windows.Forms.Padding(2)
        Me.Button2.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(24, 24)
        Me.Button2.TabIndex = 1
        Me.Button2.Tag = "EXPORTWORD"
        Me.ToolTip1.SetToolTip(Me.Button2, "Zoom-")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button3.Image = My.Resources.Resources.ToExcell
        Me.Button3.Location = New System.Drawing.Point(435, 10)
        Me.Button3.Margin = New System.Windows.Forms.Padding(2)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(24, 24)
        Me.Button3.TabIndex = 2
        Me.Button3.Tag = "EXPORTEXCEL"
        Me.ToolTip1.SetToolTip(Me.Button3, "Zoom+")
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Bt_Right19
        '
        Me.Bt_Right19.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Bt_Right19.Image = My.Resources.Resources.ZoomOut16x16
        Me.Bt_Right19.Location = New System.Drawing.Point(525, 10)
        Me.Bt_Right19.Margin = New System.Windows.Forms.Padding(2)
        Me.Bt_Right19.MinimumSize = New System.Drawing.Size(24, 24)
        Me.Bt_Right19.Name = "Bt_Right19"
        Me.Bt_Right19.Size = New System.Drawing.Size(24, 24)
        Me.Bt_Right19.TabIndex = 0
        Me.Bt_Right19.Tag = "ZOOM-"
        Me.ToolTip1.SetToolTip(Me.Bt_Right19, "Zoom-")
        Me.Bt_Right19.UseVisualStyleBackColor = True
        '
        'Bt_Right18
        '
        Me.Bt_Right18.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Bt_Right18.Image = My.Resources.Resources.zoomIn16x16
        Me.Bt_Right18.Location = New System.Drawing.Point(497, 10)
        Me.Bt_Right18.Margin = New System.Windows.Forms.Padding(2)
        Me.Bt_Right18.Name = "Bt_Right18"
        Me.Bt_Right18.Size = New System.Drawing.Size(24, 24)
        Me.Bt_Right18.TabIndex = 0
        Me.Bt_Right18.Tag = "ZOOM+"
        Me.ToolTip1.SetToolTip(Me.Bt_Right18, "Zoom+")
        Me.Bt_Right18.UseVisualStyleBackColor = True
        '
        'Bt_Right17
        '
        Me.Bt_Right17.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Bt_Right17.Image = My.Resources.Resources.Capture
        Me.Bt_Right17.Location = New System.Drawing.Point(400, 10)
        Me.Bt_Right17.Margin = New System.Windows.Forms.Padding(2)
        Me.Bt_Right17.Name = "Bt_Right17"
        Me.Bt_Right17.Size = New System.Drawing.Size(24, 24)
        Me.Bt_Right17.TabIndex = 0
        Me.Bt_Right17.Tag = "CAPTURE"
        Me.ToolTip1.SetToolTip(Me.Bt_Right17, "Capture")
        Me.Bt_Right17.UseVisualStyleBackColor = True
        '
        'Bt_Right16
        '
        Me.Bt_Right16.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Bt_Right16.Image = My.Resources.Resources.select_all
        Me.Bt_Right16.Location = New System.Drawing.Point(372, 10)
        Me.Bt_Right16.Margin = New System.Windows.Forms.Padding(2)
        Me.Bt_Right16.Name = "Bt_Right16"
        Me.Bt_Right16.Size = New System.Drawing.Size(24, 24)
        Me.Bt_Right16.TabIndex = 0
        Me.Bt_Right16.Tag = "SELECTALL"
        Me.ToolTip1.SetToolTip(Me.Bt_Right16, "SelectAll")
        Me.Bt_Right16.UseVisualStyleBackColor = True
        '
        'Bt_Right15
        '
        Me.Bt_Right15.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Bt_Right15.Image = My.Resources.Resources.Open
        Me.Bt_Right15.Location = New System.Drawing.Point(344, 10)
        Me.Bt_Right15.Margin = New System.Windows.Forms.Padding(2)
        Me.Bt_Right15.Name = "Bt_Right15"
        Me.Bt_Right15.Size = New System.Drawing.Size(24, 24)
        Me.Bt_Right15.TabIndex = 0
        Me.Bt_Right15.Tag = "OPEN"
        Me.ToolTip1.SetToolTip(Me.Bt_Right15, "Open")
        Me.Bt_Right15.UseVisualStyleBackColor = True
        '
        'Bt_Right14
        '
        Me.Bt_Right14.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Bt_Right14.Image = My.Resources.Resources.Savehtml
        Me.Bt_Right14.Location = New System.Drawing.Point(316, 10)
        Me.Bt_Right14.Margin = New System.Windows.Forms.Padding(2)
        Me.Bt_Right14.Name = "Bt_Right14"
        Me.Bt_Right14.Size = New System.Drawing.Size(24, 24)
        Me.Bt_Right14.TabIndex = 0
        Me.Bt_Right14.Tag = "SAVE"
        Me.ToolTip1.SetToolTip(Me.Bt_Right14, "Save")
        Me.Bt_Right14.UseVisualStyleBackColor = True
        '
        'Bt_Right12
        '
        Me.Bt_Right12.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Bt_Right12.Image = My.Resources.Resources.Print
        Me.Bt_Right12.Location = New System.Drawing.Point(288, 10)
        Me.Bt_Right12.Margin = New System.Windows.Forms.Padding(2)
        Me.Bt_Right12.Name = "Bt_Right12"
        Me.Bt_Right12.Size = New System.Drawing.Size(24, 24)
        Me.Bt_Right12.TabIndex = 0
        Me.Bt_Right12.Tag = "PRINT"
        Me.ToolTip1.SetToolTip(Me.Bt_Right12, "Print")
        Me.Bt_Right12.UseVisualStyleBackColor = True
        '
        'Bt_Right7
        '
        Me.Bt_Right7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Bt_Right7.Image = My.Resources.Resources.SizeM
        Me.Bt_Right7.Location = New System.Drawing.Point(225, 10)
        Me.Bt_Right7.Margin = New System.Windows.Forms.Padding(2)
        Me.Bt_Right7.Name = "Bt_Right7"
        Me.Bt_Right7.Size = New System.Drawing.Size(24, 24)
        Me.Bt_Right7.TabIndex = 0
        Me.Bt_Right7.Tag = "SIZE-"
        Me.ToolTip1.SetToolTip(Me.Bt_Right7, "Size-")
        Me.Bt_Right7.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button6.Image = My.Resources.Resources.SizeP
        Me.Button6.Location = New System.Drawing.Point(197, 10)
        Me.Button6.Margin = New System.Windows.Forms.Padding(2)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(24, 24)
        Me.Button6.TabIndex = 0
        Me.Button6.Tag = "SIZE+"
        Me.ToolTip1.SetToolTip(Me.Button6, "Size+")
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Bt_Right3
        '
        Me.Bt_Right3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Bt_Right3.Image = My.Resources.Resources.Edit
        Me.Bt_Right3.Location = New System.Drawing.Point(59, 10)
        Me.Bt_Right3.Margin = New System.Windows.Forms.Padding(2)
        Me.Bt_Right3.Name = "Bt_Right3"
        Me.Bt_Right3.Size = New System.Drawing.Size(24, 24)
        Me.Bt_Right3.TabIndex = 0
        Me.Bt_Right3.Tag = "EDIT"
        Me.ToolTip1.SetToolTip(Me.Bt_Right3, "Edit")
        Me.Bt_Right3.UseVisualStyleBackColor = True
        '
        'Bt_Right2
        '
        Me.Bt_Right2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Bt_Right2.Image = My.Resources.Resources.Redo
        Me.Bt_Right2.Location = New System.Drawing.Point(31, 10)
        Me.Bt_Right2.Margin = New System.Windows.Forms.Padding(2)
        Me.Bt_Right2.Name = "Bt_Right2"
        Me.Bt_Right2.Size = New System.Drawing.Size(24, 24)
        Me.Bt_Right2.TabIndex = 0
        Me.Bt_Right2.Tag = "REDO"
        Me.ToolTip1.SetToolTip(Me.Bt_Right2, "Redo")
        Me.Bt_Right2.UseVisualStyleBackColor = True
        '
        'Bt_Right1
        '
        Me.Bt_Right1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Bt_Right1.Image = My.Resources.Resources.undo
        Me.Bt_Right1.Location = New System.Drawing.Point(3, 10)
        Me.Bt_Right1.Margin = New System.Windows.Forms.Padding(2)
        Me.Bt_Right1.Name = "Bt_Right1"
        Me.Bt_Right1.Size = New System.Drawing.Size(24, 24)
        Me.Bt_Right1.TabIndex = 0
        Me.Bt_Right1.Tag = "UNDO"
        Me.ToolTip1.SetToolTip(Me.Bt_Right1, "Undo")
        Me.Bt_Right1.UseVisualStyleBackColor = True
        '
        'PanelButtonDirect
        '
        Me.PanelButtonDirect.Controls.Add(Me.Button2)
        Me.PanelButtonDirect.Controls.Add(Me.Button3)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right19)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right18)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right17)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right16)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right15)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right14)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right12)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right11)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right10)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right9)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right8)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right7)
        Me.PanelButtonDirect.Controls.Add(Me.Button6)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right6)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right5)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right4)
        Me.PanelButtonDirect.Controls.Add(Me.Button1)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right3)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right2)
        Me.PanelButtonDirect.Controls.Add(Me.Bt_Right1)
        Me.PanelButtonDirect.Location = New System.Drawing.Point(5, 45)
        Me.PanelButtonDirect.Name = "PanelButtonDirect"
        Me.PanelButtonDirect.Size = New System.Drawing.Size(612, 37)
        Me.PanelButtonDirect.TabIndex = 20
        Me.PanelButtonDirect.Visible = False
        '
        'Button1
        '
        Me.Button1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button1.Image = My.Resources.Resources.comments
        Me.Button1.Location = New System.Drawing.Point(87, 10)
        Me.Button1.Margin = New System.Windows.Forms.Padding(2)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(24, 24)
        Me.Button1.TabIndex = 0
        Me.Button1.Tag = "COMMENTS"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Edit.gif")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CloseToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(101, 26)
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.Image = My.Resources.Resources.Croix
        Me.CloseToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.Size = New System.Drawing.Size(100, 22)
        Me.CloseToolStripMenuItem.Text = "Close"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.Image = My.Resources.Resources.Wait
        Me.PictureBox1.Location = New System.Drawing.Point(1003, 685)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 19
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'lb_Version
        '
        Me.lb_Version.AutoSize = True
        Me.lb_Version.Location = New System.Drawing.Point(499, 5)
        Me.lb_Version.Name = "lb_Version"
        Me.lb_Version.Size = New System.Drawing.Size(0, 13)
        Me.lb_Version.TabIndex = 21
        Me.lb_Version.Visible = False
        '
        'WebBrowserNet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.lb_Version)
        Me.Controls.Add(Me.PanelButtonDirect)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PanelNavigator)
        Me.Controls.Add(Me.tabControl_webBrowsers)
        Me.Controls.Add(Me.tb_Url)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "WebBrowserNet"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Size = New System.Drawing.Size(1077, 761)
        Me.PanelNavigator.ResumeLayout(False)
        Me.PanelButtonDirect.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
