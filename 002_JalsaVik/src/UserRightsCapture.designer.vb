<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserRightsCapture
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserRightsCapture))
    Me.rbNormalUser = New System.Windows.Forms.RadioButton
    Me.rbAdmin = New System.Windows.Forms.RadioButton
    Me.btnOk = New System.Windows.Forms.Button
    Me.btnCancel = New System.Windows.Forms.Button
    Me.lblPassword = New System.Windows.Forms.Label
    Me.txtPassword = New System.Windows.Forms.TextBox
    Me.SuspendLayout()
    '
    'rbNormalUser
    '
    Me.rbNormalUser.AccessibleRole = System.Windows.Forms.AccessibleRole.None
    Me.rbNormalUser.Location = New System.Drawing.Point(12, 12)
    Me.rbNormalUser.Name = "rbNormalUser"
    Me.rbNormalUser.Size = New System.Drawing.Size(156, 17)
    Me.rbNormalUser.TabIndex = 0
    Me.rbNormalUser.Text = "Normal User"
    Me.rbNormalUser.UseVisualStyleBackColor = True
    '
    'rbAdmin
    '
    Me.rbAdmin.Location = New System.Drawing.Point(12, 36)
    Me.rbAdmin.Name = "rbAdmin"
    Me.rbAdmin.Size = New System.Drawing.Size(156, 17)
    Me.rbAdmin.TabIndex = 1
    Me.rbAdmin.Text = "Admin"
    Me.rbAdmin.UseVisualStyleBackColor = True
    '
    'btnOk
    '
    Me.btnOk.Location = New System.Drawing.Point(93, 127)
    Me.btnOk.Name = "btnOk"
    Me.btnOk.Size = New System.Drawing.Size(75, 23)
    Me.btnOk.TabIndex = 2
    Me.btnOk.Text = "Ok"
    Me.btnOk.UseVisualStyleBackColor = True
    '
    'btnCancel
    '
    Me.btnCancel.Location = New System.Drawing.Point(12, 127)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(75, 23)
    Me.btnCancel.TabIndex = 3
    Me.btnCancel.Text = "Cancel"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'lblPassword
    '
    Me.lblPassword.Location = New System.Drawing.Point(9, 70)
    Me.lblPassword.Name = "lblPassword"
    Me.lblPassword.Size = New System.Drawing.Size(159, 13)
    Me.lblPassword.TabIndex = 4
    Me.lblPassword.Text = "Password"
    Me.lblPassword.Visible = False
    '
    'txtPassword
    '
    Me.txtPassword.ForeColor = System.Drawing.Color.Blue
    Me.txtPassword.Location = New System.Drawing.Point(12, 86)
    Me.txtPassword.MaxLength = 20
    Me.txtPassword.Name = "txtPassword"
    Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
    Me.txtPassword.Size = New System.Drawing.Size(156, 21)
    Me.txtPassword.TabIndex = 5
    Me.txtPassword.Text = "XXXXXXXXXXXXXXXXXXXX"
    Me.txtPassword.UseSystemPasswordChar = True
    Me.txtPassword.Visible = False
    '
    'UserRightsCapture
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.Azure
    Me.ClientSize = New System.Drawing.Size(180, 168)
    Me.Controls.Add(Me.txtPassword)
    Me.Controls.Add(Me.lblPassword)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnOk)
    Me.Controls.Add(Me.rbAdmin)
    Me.Controls.Add(Me.rbNormalUser)
    Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ForeColor = System.Drawing.Color.Blue
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "UserRightsCapture"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "User Rights Capture"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents rbNormalUser As System.Windows.Forms.RadioButton
  Friend WithEvents rbAdmin As System.Windows.Forms.RadioButton
  Friend WithEvents btnOk As System.Windows.Forms.Button
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents lblPassword As System.Windows.Forms.Label
  Friend WithEvents txtPassword As System.Windows.Forms.TextBox
End Class
