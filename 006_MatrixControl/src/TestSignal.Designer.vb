<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestSignal
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TestSignal))
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.btnReset = New System.Windows.Forms.Button
        Me.rdoNone = New System.Windows.Forms.RadioButton
        Me.rdo18kHz = New System.Windows.Forms.RadioButton
        Me.rdo1kHz = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(201, 145)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(120, 145)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 5
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.Location = New System.Drawing.Point(38, 145)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(75, 23)
        Me.btnReset.TabIndex = 4
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'rdoNone
        '
        Me.rdoNone.AutoSize = True
        Me.rdoNone.Location = New System.Drawing.Point(121, 21)
        Me.rdoNone.Name = "rdoNone"
        Me.rdoNone.Size = New System.Drawing.Size(58, 17)
        Me.rdoNone.TabIndex = 7
        Me.rdoNone.TabStop = True
        Me.rdoNone.Text = "None"
        Me.rdoNone.UseVisualStyleBackColor = True
        '
        'rdo18kHz
        '
        Me.rdo18kHz.AutoSize = True
        Me.rdo18kHz.Location = New System.Drawing.Point(121, 93)
        Me.rdo18kHz.Name = "rdo18kHz"
        Me.rdo18kHz.Size = New System.Drawing.Size(69, 17)
        Me.rdo18kHz.TabIndex = 8
        Me.rdo18kHz.TabStop = True
        Me.rdo18kHz.Text = "18 kHz"
        Me.rdo18kHz.UseVisualStyleBackColor = True
        '
        'rdo1kHz
        '
        Me.rdo1kHz.AutoSize = True
        Me.rdo1kHz.Location = New System.Drawing.Point(121, 56)
        Me.rdo1kHz.Name = "rdo1kHz"
        Me.rdo1kHz.Size = New System.Drawing.Size(61, 17)
        Me.rdo1kHz.TabIndex = 9
        Me.rdo1kHz.TabStop = True
        Me.rdo1kHz.Text = "1 kHz"
        Me.rdo1kHz.UseVisualStyleBackColor = True
        '
        'TestSignal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.ClientSize = New System.Drawing.Size(313, 188)
        Me.Controls.Add(Me.rdo1kHz)
        Me.Controls.Add(Me.rdo18kHz)
        Me.Controls.Add(Me.rdoNone)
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
        Me.Name = "TestSignal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents rdoNone As System.Windows.Forms.RadioButton
    Friend WithEvents rdo18kHz As System.Windows.Forms.RadioButton
    Friend WithEvents rdo1kHz As System.Windows.Forms.RadioButton
End Class
