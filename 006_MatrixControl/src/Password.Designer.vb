<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Password
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Password))
        Me.btnModify = New System.Windows.Forms.Button
        Me.lblNewPassword1 = New System.Windows.Forms.Label
        Me.lblCurrentPassword = New System.Windows.Forms.Label
        Me.lblNewPassword2 = New System.Windows.Forms.Label
        Me.TxtBxCurrentPassword = New System.Windows.Forms.TextBox
        Me.TxtBxNewPassword1 = New System.Windows.Forms.TextBox
        Me.TxtBxNewPassword2 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'btnModify
        '
        Me.btnModify.Location = New System.Drawing.Point(130, 99)
        Me.btnModify.Name = "btnModify"
        Me.btnModify.Size = New System.Drawing.Size(106, 24)
        Me.btnModify.TabIndex = 1
        Me.btnModify.Text = "%Modify%"
        Me.btnModify.UseVisualStyleBackColor = True
        '
        'lblNewPassword1
        '
        Me.lblNewPassword1.Location = New System.Drawing.Point(12, 36)
        Me.lblNewPassword1.Name = "lblNewPassword1"
        Me.lblNewPassword1.Size = New System.Drawing.Size(347, 18)
        Me.lblNewPassword1.TabIndex = 2
        Me.lblNewPassword1.Text = "%NewPassword1%"
        Me.lblNewPassword1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCurrentPassword
        '
        Me.lblCurrentPassword.Location = New System.Drawing.Point(12, 9)
        Me.lblCurrentPassword.Name = "lblCurrentPassword"
        Me.lblCurrentPassword.Size = New System.Drawing.Size(347, 18)
        Me.lblCurrentPassword.TabIndex = 3
        Me.lblCurrentPassword.Text = "%CurrentPassword%"
        Me.lblCurrentPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNewPassword2
        '
        Me.lblNewPassword2.Location = New System.Drawing.Point(12, 63)
        Me.lblNewPassword2.Name = "lblNewPassword2"
        Me.lblNewPassword2.Size = New System.Drawing.Size(180, 60)
        Me.lblNewPassword2.TabIndex = 9
        Me.lblNewPassword2.Text = "%NewPassword2%"
        '
        'TxtBxCurrentPassword
        '
        Me.TxtBxCurrentPassword.Location = New System.Drawing.Point(198, 9)
        Me.TxtBxCurrentPassword.Name = "TxtBxCurrentPassword"
        Me.TxtBxCurrentPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtBxCurrentPassword.Size = New System.Drawing.Size(166, 21)
        Me.TxtBxCurrentPassword.TabIndex = 10
        Me.TxtBxCurrentPassword.UseSystemPasswordChar = True
        '
        'TxtBxNewPassword1
        '
        Me.TxtBxNewPassword1.Location = New System.Drawing.Point(198, 36)
        Me.TxtBxNewPassword1.Name = "TxtBxNewPassword1"
        Me.TxtBxNewPassword1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtBxNewPassword1.Size = New System.Drawing.Size(166, 21)
        Me.TxtBxNewPassword1.TabIndex = 11
        Me.TxtBxNewPassword1.UseSystemPasswordChar = True
        '
        'TxtBxNewPassword2
        '
        Me.TxtBxNewPassword2.Location = New System.Drawing.Point(198, 63)
        Me.TxtBxNewPassword2.Name = "TxtBxNewPassword2"
        Me.TxtBxNewPassword2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtBxNewPassword2.Size = New System.Drawing.Size(166, 21)
        Me.TxtBxNewPassword2.TabIndex = 12
        Me.TxtBxNewPassword2.UseSystemPasswordChar = True
        '
        'Password
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(377, 136)
        Me.Controls.Add(Me.btnModify)
        Me.Controls.Add(Me.TxtBxNewPassword2)
        Me.Controls.Add(Me.TxtBxNewPassword1)
        Me.Controls.Add(Me.TxtBxCurrentPassword)
        Me.Controls.Add(Me.lblNewPassword2)
        Me.Controls.Add(Me.lblCurrentPassword)
        Me.Controls.Add(Me.lblNewPassword1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Blue
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Password"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Password"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnModify As System.Windows.Forms.Button
    Friend WithEvents lblNewPassword1 As System.Windows.Forms.Label
    Friend WithEvents lblCurrentPassword As System.Windows.Forms.Label
    Friend WithEvents lblNewPassword2 As System.Windows.Forms.Label
    Friend WithEvents TxtBxCurrentPassword As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxNewPassword1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtBxNewPassword2 As System.Windows.Forms.TextBox
End Class
