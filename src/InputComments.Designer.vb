<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InputComments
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
        Me.tb_Comments = New System.Windows.Forms.TextBox()
        Me.bt_OK = New System.Windows.Forms.Button()
        Me.Bt_Cancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'tb_Comments
        '
        Me.tb_Comments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tb_Comments.Location = New System.Drawing.Point(13, 13)
        Me.tb_Comments.Multiline = True
        Me.tb_Comments.Name = "tb_Comments"
        Me.tb_Comments.Size = New System.Drawing.Size(285, 143)
        Me.tb_Comments.TabIndex = 0
        '
        'bt_OK
        '
        Me.bt_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.bt_OK.Image = My.Resources.Resources.plus1
        Me.bt_OK.Location = New System.Drawing.Point(190, 162)
        Me.bt_OK.Name = "bt_OK"
        Me.bt_OK.Size = New System.Drawing.Size(51, 34)
        Me.bt_OK.TabIndex = 1
        Me.bt_OK.UseVisualStyleBackColor = True
        '
        'Bt_Cancel
        '
        Me.Bt_Cancel.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.Bt_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Bt_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Bt_Cancel.Image = My.Resources.Resources.Croix
        Me.Bt_Cancel.Location = New System.Drawing.Point(247, 162)
        Me.Bt_Cancel.Name = "Bt_Cancel"
        Me.Bt_Cancel.Size = New System.Drawing.Size(51, 34)
        Me.Bt_Cancel.TabIndex = 1
        Me.Bt_Cancel.UseVisualStyleBackColor = True
        '
        'InputComments
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(310, 203)
        Me.ControlBox = False
        Me.Controls.Add(Me.Bt_Cancel)
        Me.Controls.Add(Me.bt_OK)
        Me.Controls.Add(Me.tb_Comments)
        Me.MaximizeBox = False
        Me.Name = "InputComments"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Entrer vos commentaires"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tb_Comments As System.Windows.Forms.TextBox
    Friend WithEvents bt_OK As System.Windows.Forms.Button
    Friend WithEvents Bt_Cancel As System.Windows.Forms.Button
End Class
