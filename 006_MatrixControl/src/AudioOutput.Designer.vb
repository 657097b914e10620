<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AudioOutput
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Overridable Sub InitializeComponent()
        Me.grpOutput = New System.Windows.Forms.GroupBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.ctrlLevelBar = New LevelBarLib.LevelBar()
        Me.oTrackBar = New TrackBarLib.TrackBar()
        Me.btnDelay = New System.Windows.Forms.Button()
        Me.lblVolumeUnit = New System.Windows.Forms.Label()
        Me.btnPEQ = New System.Windows.Forms.Button()
        Me.txtVolume = New System.Windows.Forms.TextBox()
        Me.chkMute = New System.Windows.Forms.CheckBox()
        Me.btnTestSignal = New System.Windows.Forms.Button()
        Me.grpOutput.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpOutput
        '
        Me.grpOutput.BackColor = System.Drawing.SystemColors.Control
        Me.grpOutput.Controls.Add(Me.btnTestSignal)
        Me.grpOutput.Controls.Add(Me.lblName)
        Me.grpOutput.Controls.Add(Me.ctrlLevelBar)
        Me.grpOutput.Controls.Add(Me.oTrackBar)
        Me.grpOutput.Controls.Add(Me.btnDelay)
        Me.grpOutput.Controls.Add(Me.lblVolumeUnit)
        Me.grpOutput.Controls.Add(Me.btnPEQ)
        Me.grpOutput.Controls.Add(Me.txtVolume)
        Me.grpOutput.Controls.Add(Me.chkMute)
        Me.grpOutput.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpOutput.ForeColor = System.Drawing.Color.Blue
        Me.grpOutput.Location = New System.Drawing.Point(3, 3)
        Me.grpOutput.Name = "grpOutput"
        Me.grpOutput.Size = New System.Drawing.Size(70, 371)
        Me.grpOutput.TabIndex = 19
        Me.grpOutput.TabStop = False
        Me.grpOutput.Text = "Out 20"
        '
        'lblName
        '
        Me.lblName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.Color.DodgerBlue
        Me.lblName.Location = New System.Drawing.Point(4, 21)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(62, 14)
        Me.lblName.TabIndex = 26
        Me.lblName.Text = "None"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ctrlLevelBar
        '
        Me.ctrlLevelBar.BackColor = System.Drawing.Color.Olive
        Me.ctrlLevelBar.EndColor = System.Drawing.Color.Red
        Me.ctrlLevelBar.Location = New System.Drawing.Point(54, 62)
        Me.ctrlLevelBar.MiddleColor = System.Drawing.Color.Gold
        Me.ctrlLevelBar.MusicModDetectThreshold = CType(-20, Short)
        Me.ctrlLevelBar.Name = "ctrlLevelBar"
        Me.ctrlLevelBar.ScaleValues = New Short() {CType(-60, Short), CType(-40, Short), CType(-20, Short), CType(-10, Short), CType(-5, Short), CType(0, Short), CType(5, Short), CType(10, Short), CType(15, Short), CType(20, Short)}
        Me.ctrlLevelBar.Size = New System.Drawing.Size(10, 152)
        Me.ctrlLevelBar.SpeechModDetectThreshold = CType(-20, Short)
        Me.ctrlLevelBar.StartColor = System.Drawing.Color.Lime
        Me.ctrlLevelBar.TabIndex = 24
        Me.ctrlLevelBar.Value = -60
        '
        'oTrackBar
        '
        Me.oTrackBar.BackColor = System.Drawing.SystemColors.Control
        Me.oTrackBar.BorderColor = System.Drawing.Color.Blue
        Me.oTrackBar.BorderStyle = TrackBarLib.BorderStyle.None
        Me.oTrackBar.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oTrackBar.ForeColor = System.Drawing.Color.Blue
        Me.oTrackBar.IndentHeight = 0
        Me.oTrackBar.IndentWidth = 0
        Me.oTrackBar.Location = New System.Drawing.Point(13, 44)
        Me.oTrackBar.MaxValue = CType(10, Short)
        Me.oTrackBar.Name = "oTrackBar"
        Me.oTrackBar.ScaleValues = New Short() {CType(-60, Short), CType(-40, Short), CType(-20, Short), CType(-10, Short), CType(-5, Short), CType(0, Short), CType(5, Short), CType(10, Short), CType(15, Short), CType(20, Short)}
        Me.oTrackBar.Size = New System.Drawing.Size(34, 186)
        Me.oTrackBar.TabIndex = 23
        Me.oTrackBar.TextTickStyle = System.Windows.Forms.TickStyle.BottomRight
        Me.oTrackBar.TrackLineColor = System.Drawing.Color.Blue
        Me.oTrackBar.TrackLineMaxValue = CType(10, Short)
        Me.oTrackBar.Value = 0
        '
        'btnDelay
        '
        Me.btnDelay.BackColor = System.Drawing.Color.AliceBlue
        Me.btnDelay.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelay.ForeColor = System.Drawing.Color.Blue
        Me.btnDelay.Location = New System.Drawing.Point(8, 315)
        Me.btnDelay.Name = "btnDelay"
        Me.btnDelay.Size = New System.Drawing.Size(53, 20)
        Me.btnDelay.TabIndex = 22
        Me.btnDelay.Text = "DLY"
        Me.btnDelay.UseVisualStyleBackColor = False
        '
        'lblVolumeUnit
        '
        Me.lblVolumeUnit.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVolumeUnit.ForeColor = System.Drawing.Color.Blue
        Me.lblVolumeUnit.Location = New System.Drawing.Point(48, 238)
        Me.lblVolumeUnit.Name = "lblVolumeUnit"
        Me.lblVolumeUnit.Size = New System.Drawing.Size(18, 12)
        Me.lblVolumeUnit.TabIndex = 21
        Me.lblVolumeUnit.Text = "dB"
        Me.lblVolumeUnit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnPEQ
        '
        Me.btnPEQ.BackColor = System.Drawing.Color.AliceBlue
        Me.btnPEQ.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPEQ.ForeColor = System.Drawing.Color.Blue
        Me.btnPEQ.Location = New System.Drawing.Point(8, 289)
        Me.btnPEQ.Name = "btnPEQ"
        Me.btnPEQ.Size = New System.Drawing.Size(53, 20)
        Me.btnPEQ.TabIndex = 15
        Me.btnPEQ.Text = "PEQ"
        Me.btnPEQ.UseVisualStyleBackColor = False
        '
        'txtVolume
        '
        Me.txtVolume.BackColor = System.Drawing.SystemColors.Control
        Me.txtVolume.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtVolume.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVolume.ForeColor = System.Drawing.Color.Blue
        Me.txtVolume.Location = New System.Drawing.Point(6, 236)
        Me.txtVolume.MaxLength = 3
        Me.txtVolume.Name = "txtVolume"
        Me.txtVolume.Size = New System.Drawing.Size(32, 14)
        Me.txtVolume.TabIndex = 9
        Me.txtVolume.Text = "-60"
        Me.txtVolume.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkMute
        '
        Me.chkMute.AutoSize = True
        Me.chkMute.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMute.ForeColor = System.Drawing.Color.Blue
        Me.chkMute.Location = New System.Drawing.Point(19, 262)
        Me.chkMute.Name = "chkMute"
        Me.chkMute.Size = New System.Drawing.Size(47, 14)
        Me.chkMute.TabIndex = 0
        Me.chkMute.Text = "Mute"
        Me.chkMute.UseVisualStyleBackColor = True
        '
        'btnTestSignal
        '
        Me.btnTestSignal.BackColor = System.Drawing.Color.AliceBlue
        Me.btnTestSignal.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestSignal.ForeColor = System.Drawing.Color.Blue
        Me.btnTestSignal.Location = New System.Drawing.Point(8, 341)
        Me.btnTestSignal.Name = "btnTestSignal"
        Me.btnTestSignal.Size = New System.Drawing.Size(53, 20)
        Me.btnTestSignal.TabIndex = 27
        Me.btnTestSignal.Text = "TEST"
        Me.btnTestSignal.UseVisualStyleBackColor = False
        '
        'AudioOutput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.Controls.Add(Me.grpOutput)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Blue
        Me.Name = "AudioOutput"
        Me.Size = New System.Drawing.Size(76, 378)
        Me.grpOutput.ResumeLayout(False)
        Me.grpOutput.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpOutput As System.Windows.Forms.GroupBox
    Friend WithEvents btnDelay As System.Windows.Forms.Button
    Friend WithEvents lblVolumeUnit As System.Windows.Forms.Label
    Friend WithEvents btnPEQ As System.Windows.Forms.Button
    Friend WithEvents txtVolume As System.Windows.Forms.TextBox
    Friend WithEvents chkMute As System.Windows.Forms.CheckBox
    Friend WithEvents oTrackBar As TrackBarLib.TrackBar
    Friend WithEvents ctrlLevelBar As LevelBarLib.LevelBar
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents btnTestSignal As System.Windows.Forms.Button

End Class
