<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParamWebBrowser
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chk_ShowError = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tb_MaxTab = New System.Windows.Forms.TextBox()
        Me.tb_SiteList = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chk_SiteConfiance = New System.Windows.Forms.CheckBox()
        Me.lb_FileName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'chk_ShowError
        '
        Me.chk_ShowError.AutoSize = True
        Me.chk_ShowError.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_ShowError.Location = New System.Drawing.Point(13, 13)
        Me.chk_ShowError.Name = "chk_ShowError"
        Me.chk_ShowError.Size = New System.Drawing.Size(108, 17)
        Me.chk_ShowError.TabIndex = 1
        Me.chk_ShowError.Text = "Show script error"
        Me.chk_ShowError.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(272, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Max Tab"
        '
        'tb_MaxTab
        '
        Me.tb_MaxTab.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_MaxTab.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb_MaxTab.Location = New System.Drawing.Point(327, 11)
        Me.tb_MaxTab.Name = "tb_MaxTab"
        Me.tb_MaxTab.Size = New System.Drawing.Size(51, 21)
        Me.tb_MaxTab.TabIndex = 3
        Me.tb_MaxTab.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tb_SiteList
        '
        Me.tb_SiteList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_SiteList.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.tb_SiteList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb_SiteList.Location = New System.Drawing.Point(13, 64)
        Me.tb_SiteList.Multiline = True
        Me.tb_SiteList.Name = "tb_SiteList"
        Me.tb_SiteList.Size = New System.Drawing.Size(366, 299)
        Me.tb_SiteList.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Site Confiance"
        '
        'chk_SiteConfiance
        '
        Me.chk_SiteConfiance.AutoSize = True
        Me.chk_SiteConfiance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_SiteConfiance.Location = New System.Drawing.Point(255, 45)
        Me.chk_SiteConfiance.Name = "chk_SiteConfiance"
        Me.chk_SiteConfiance.Size = New System.Drawing.Size(130, 17)
        Me.chk_SiteConfiance.TabIndex = 6
        Me.chk_SiteConfiance.Text = "Enable Site Confiance"
        Me.chk_SiteConfiance.UseVisualStyleBackColor = True
        '
        'lb_FileName
        '
        Me.lb_FileName.AutoSize = True
        Me.lb_FileName.Location = New System.Drawing.Point(13, 372)
        Me.lb_FileName.Name = "lb_FileName"
        Me.lb_FileName.Size = New System.Drawing.Size(0, 13)
        Me.lb_FileName.TabIndex = 7
        '
        'ParamWebBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(391, 397)
        Me.Controls.Add(Me.lb_FileName)
        Me.Controls.Add(Me.chk_SiteConfiance)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tb_SiteList)
        Me.Controls.Add(Me.tb_MaxTab)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chk_ShowError)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ParamWebBrowser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Parameters"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chk_ShowError As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tb_MaxTab As System.Windows.Forms.TextBox
    Friend WithEvents tb_SiteList As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chk_SiteConfiance As System.Windows.Forms.CheckBox
    Friend WithEvents lb_FileName As System.Windows.Forms.Label
End Class
