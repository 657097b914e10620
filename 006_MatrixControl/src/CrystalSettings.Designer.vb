<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CrystalSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CrystalSettings))
        Me.btnReset = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.cmbTypeHp = New System.Windows.Forms.ComboBox
        Me.lblCoef = New System.Windows.Forms.Label
        Me.chkState = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(21, 146)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(75, 23)
        Me.btnReset.TabIndex = 1
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(103, 146)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 2
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(184, 146)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'cmbTypeHp
        '
        Me.cmbTypeHp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTypeHp.ForeColor = System.Drawing.Color.Blue
        Me.cmbTypeHp.FormattingEnabled = True
        Me.cmbTypeHp.Items.AddRange(New Object() {"ms", "m"})
        Me.cmbTypeHp.Location = New System.Drawing.Point(45, 61)
        Me.cmbTypeHp.Name = "cmbTypeHp"
        Me.cmbTypeHp.Size = New System.Drawing.Size(191, 21)
        Me.cmbTypeHp.TabIndex = 5
        '
        'lblCoef
        '
        Me.lblCoef.Location = New System.Drawing.Point(16, 30)
        Me.lblCoef.Name = "lblCoef"
        Me.lblCoef.Size = New System.Drawing.Size(249, 13)
        Me.lblCoef.TabIndex = 6
        Me.lblCoef.Text = "Coefficient"
        Me.lblCoef.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkState
        '
        Me.chkState.AutoSize = True
        Me.chkState.Enabled = False
        Me.chkState.Location = New System.Drawing.Point(119, 106)
        Me.chkState.Name = "chkState"
        Me.chkState.Size = New System.Drawing.Size(43, 17)
        Me.chkState.TabIndex = 7
        Me.chkState.Text = "On"
        Me.chkState.UseVisualStyleBackColor = True
        '
        'CrystalSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(281, 183)
        Me.Controls.Add(Me.chkState)
        Me.Controls.Add(Me.lblCoef)
        Me.Controls.Add(Me.cmbTypeHp)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnReset)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Blue
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CrystalSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cmbTypeHp As System.Windows.Forms.ComboBox
    Friend WithEvents lblCoef As System.Windows.Forms.Label
    Friend WithEvents chkState As System.Windows.Forms.CheckBox
End Class
