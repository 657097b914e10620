<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BassTrebleSettings
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BassTrebleSettings))
        Me.lblTreble = New System.Windows.Forms.Label()
        Me.txtTreble = New System.Windows.Forms.TextBox()
        Me.lblBass = New System.Windows.Forms.Label()
        Me.txtBass = New System.Windows.Forms.TextBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblBassUnit = New System.Windows.Forms.Label()
        Me.oTrebleLevelTrackBar = New TrackBarLib.TrackBar()
        Me.oBassLevelTrackBar = New TrackBarLib.TrackBar()
        Me.SuspendLayout()
        '
        'lblTreble
        '
        Me.lblTreble.AutoSize = True
        Me.lblTreble.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTreble.ForeColor = System.Drawing.Color.Blue
        Me.lblTreble.Location = New System.Drawing.Point(95, 237)
        Me.lblTreble.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblTreble.Name = "lblTreble"
        Me.lblTreble.Size = New System.Drawing.Size(49, 13)
        Me.lblTreble.TabIndex = 24
        Me.lblTreble.Text = "Treble"
        Me.lblTreble.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtTreble
        '
        Me.txtTreble.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTreble.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTreble.ForeColor = System.Drawing.Color.Blue
        Me.txtTreble.Location = New System.Drawing.Point(118, 269)
        Me.txtTreble.Margin = New System.Windows.Forms.Padding(2)
        Me.txtTreble.MaxLength = 3
        Me.txtTreble.Name = "txtTreble"
        Me.txtTreble.Size = New System.Drawing.Size(24, 14)
        Me.txtTreble.TabIndex = 21
        Me.txtTreble.Text = "0"
        Me.txtTreble.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblBass
        '
        Me.lblBass.AutoSize = True
        Me.lblBass.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBass.ForeColor = System.Drawing.Color.Blue
        Me.lblBass.Location = New System.Drawing.Point(26, 237)
        Me.lblBass.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblBass.Name = "lblBass"
        Me.lblBass.Size = New System.Drawing.Size(46, 13)
        Me.lblBass.TabIndex = 36
        Me.lblBass.Text = "Grave"
        Me.lblBass.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtBass
        '
        Me.txtBass.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtBass.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBass.ForeColor = System.Drawing.Color.Blue
        Me.txtBass.Location = New System.Drawing.Point(42, 268)
        Me.txtBass.Margin = New System.Windows.Forms.Padding(2)
        Me.txtBass.MaxLength = 3
        Me.txtBass.Name = "txtBass"
        Me.txtBass.Size = New System.Drawing.Size(28, 14)
        Me.txtBass.TabIndex = 33
        Me.txtBass.Text = "0"
        Me.txtBass.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnReset
        '
        Me.btnReset.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReset.ForeColor = System.Drawing.Color.Blue
        Me.btnReset.Location = New System.Drawing.Point(26, 305)
        Me.btnReset.Margin = New System.Windows.Forms.Padding(2)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(53, 27)
        Me.btnReset.TabIndex = 37
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.Blue
        Me.btnClose.Location = New System.Drawing.Point(98, 305)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(2)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(53, 27)
        Me.btnClose.TabIndex = 38
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblBassUnit
        '
        Me.lblBassUnit.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBassUnit.ForeColor = System.Drawing.Color.Blue
        Me.lblBassUnit.Location = New System.Drawing.Point(80, 268)
        Me.lblBassUnit.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblBassUnit.Name = "lblBassUnit"
        Me.lblBassUnit.Size = New System.Drawing.Size(23, 13)
        Me.lblBassUnit.TabIndex = 39
        Me.lblBassUnit.Text = "dB"
        '
        'oTrebleLevelTrackBar
        '
        Me.oTrebleLevelTrackBar.BackColor = System.Drawing.SystemColors.Control
        Me.oTrebleLevelTrackBar.BorderColor = System.Drawing.Color.Blue
        Me.oTrebleLevelTrackBar.BorderStyle = TrackBarLib.BorderStyle.RectangleOuterDotInnerLine
        Me.oTrebleLevelTrackBar.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oTrebleLevelTrackBar.ForeColor = System.Drawing.Color.Blue
        Me.oTrebleLevelTrackBar.Location = New System.Drawing.Point(98, 11)
        Me.oTrebleLevelTrackBar.Margin = New System.Windows.Forms.Padding(2)
        Me.oTrebleLevelTrackBar.MaxValue = CType(18, Short)
        Me.oTrebleLevelTrackBar.Name = "oTrebleLevelTrackBar"
        Me.oTrebleLevelTrackBar.ScaleValues = New Short() {CType(-18, Short), CType(-12, Short), CType(-6, Short), CType(0, Short), CType(6, Short), CType(12, Short), CType(18, Short)}
        Me.oTrebleLevelTrackBar.Size = New System.Drawing.Size(44, 224)
        Me.oTrebleLevelTrackBar.TabIndex = 42
        Me.oTrebleLevelTrackBar.TextTickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.oTrebleLevelTrackBar.TrackLineColor = System.Drawing.Color.Blue
        Me.oTrebleLevelTrackBar.TrackLineMaxValue = CType(18, Short)
        Me.oTrebleLevelTrackBar.Value = 0
        '
        'oBassLevelTrackBar
        '
        Me.oBassLevelTrackBar.BackColor = System.Drawing.SystemColors.Control
        Me.oBassLevelTrackBar.BorderColor = System.Drawing.Color.Blue
        Me.oBassLevelTrackBar.BorderStyle = TrackBarLib.BorderStyle.RectangleOuterDotInnerLine
        Me.oBassLevelTrackBar.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oBassLevelTrackBar.ForeColor = System.Drawing.Color.Blue
        Me.oBassLevelTrackBar.Location = New System.Drawing.Point(26, 11)
        Me.oBassLevelTrackBar.Margin = New System.Windows.Forms.Padding(2)
        Me.oBassLevelTrackBar.MaxValue = CType(18, Short)
        Me.oBassLevelTrackBar.Name = "oBassLevelTrackBar"
        Me.oBassLevelTrackBar.ScaleValues = New Short() {CType(-18, Short), CType(-12, Short), CType(-6, Short), CType(0, Short), CType(6, Short), CType(12, Short), CType(18, Short)}
        Me.oBassLevelTrackBar.Size = New System.Drawing.Size(44, 224)
        Me.oBassLevelTrackBar.TabIndex = 41
        Me.oBassLevelTrackBar.TextTickStyle = System.Windows.Forms.TickStyle.TopLeft
        Me.oBassLevelTrackBar.TrackLineColor = System.Drawing.Color.Blue
        Me.oBassLevelTrackBar.TrackLineMaxValue = CType(18, Short)
        Me.oBassLevelTrackBar.Value = 0
        '
        'BassTrebleSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 10.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(166, 348)
        Me.Controls.Add(Me.oTrebleLevelTrackBar)
        Me.Controls.Add(Me.oBassLevelTrackBar)
        Me.Controls.Add(Me.lblBassUnit)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.lblBass)
        Me.Controls.Add(Me.txtBass)
        Me.Controls.Add(Me.lblTreble)
        Me.Controls.Add(Me.txtTreble)
        Me.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BassTrebleSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Bass Treble Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTreble As System.Windows.Forms.Label
    Friend WithEvents txtTreble As System.Windows.Forms.TextBox
    Friend WithEvents lblBass As System.Windows.Forms.Label
    Friend WithEvents txtBass As System.Windows.Forms.TextBox
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblBassUnit As System.Windows.Forms.Label
    Friend WithEvents oBassLevelTrackBar As TrackBarLib.TrackBar
    Friend WithEvents oTrebleLevelTrackBar As TrackBarLib.TrackBar
End Class
