<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgLightFont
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
        Me.bt_Italic = New System.Windows.Forms.Button()
        Me.bt_Bold = New System.Windows.Forms.Button()
        Me.bt_Underline = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'bt_Italic
        '
        Me.bt_Italic.AccessibleRole = System.Windows.Forms.AccessibleRole.OutlineButton
        Me.bt_Italic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.bt_Italic.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.bt_Italic.FlatAppearance.BorderSize = 0
        Me.bt_Italic.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bt_Italic.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_Italic.Location = New System.Drawing.Point(61, 3)
        Me.bt_Italic.Name = "bt_Italic"
        Me.bt_Italic.Size = New System.Drawing.Size(22, 22)
        Me.bt_Italic.TabIndex = 30
        Me.bt_Italic.Tag = "Italic"
        Me.bt_Italic.Text = "I"
        Me.bt_Italic.UseVisualStyleBackColor = False
        '
        'bt_Bold
        '
        Me.bt_Bold.AccessibleRole = System.Windows.Forms.AccessibleRole.OutlineButton
        Me.bt_Bold.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.bt_Bold.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.bt_Bold.FlatAppearance.BorderSize = 0
        Me.bt_Bold.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bt_Bold.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_Bold.Location = New System.Drawing.Point(33, 3)
        Me.bt_Bold.Name = "bt_Bold"
        Me.bt_Bold.Size = New System.Drawing.Size(22, 22)
        Me.bt_Bold.TabIndex = 29
        Me.bt_Bold.Tag = "Bold"
        Me.bt_Bold.Text = "B"
        Me.bt_Bold.UseVisualStyleBackColor = False
        '
        'bt_Underline
        '
        Me.bt_Underline.AccessibleRole = System.Windows.Forms.AccessibleRole.OutlineButton
        Me.bt_Underline.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.bt_Underline.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.bt_Underline.FlatAppearance.BorderSize = 0
        Me.bt_Underline.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.bt_Underline.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_Underline.Location = New System.Drawing.Point(5, 3)
        Me.bt_Underline.Name = "bt_Underline"
        Me.bt_Underline.Size = New System.Drawing.Size(22, 22)
        Me.bt_Underline.TabIndex = 28
        Me.bt_Underline.Tag = "Underline"
        Me.bt_Underline.Text = "S"
        Me.bt_Underline.UseVisualStyleBackColor = False
        '
        'DlgLightFont
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(88, 27)
        Me.ControlBox = False
        Me.Controls.Add(Me.bt_Italic)
        Me.Controls.Add(Me.bt_Bold)
        Me.Controls.Add(Me.bt_Underline)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgLightFont"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Font Option"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents bt_Italic As System.Windows.Forms.Button
    Friend WithEvents bt_Bold As System.Windows.Forms.Button
    Friend WithEvents bt_Underline As System.Windows.Forms.Button
End Class
