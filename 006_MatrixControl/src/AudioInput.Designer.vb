<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AudioInput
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
    Private Sub InitializeComponent()
        Me.grpAudioInput = New System.Windows.Forms.GroupBox
        Me.lblName = New System.Windows.Forms.Label
        Me.ctrlLevelBar = New LevelBarLib.LevelBar
        Me.btnNoiseGate = New System.Windows.Forms.Button
        Me.chkMute = New System.Windows.Forms.CheckBox
        Me.oTrackBar = New TrackBarLib.TrackBar
        Me.lblVolumeUnit = New System.Windows.Forms.Label
        Me.btnCompressor = New System.Windows.Forms.Button
        Me.btnBassTreble = New System.Windows.Forms.Button
        Me.txtVolume = New System.Windows.Forms.TextBox
        Me.grpAudioInput.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpAudioInput
        '
        Me.grpAudioInput.BackColor = System.Drawing.SystemColors.Control
        Me.grpAudioInput.Controls.Add(Me.lblName)
        Me.grpAudioInput.Controls.Add(Me.ctrlLevelBar)
        Me.grpAudioInput.Controls.Add(Me.btnNoiseGate)
        Me.grpAudioInput.Controls.Add(Me.chkMute)
        Me.grpAudioInput.Controls.Add(Me.oTrackBar)
        Me.grpAudioInput.Controls.Add(Me.lblVolumeUnit)
        Me.grpAudioInput.Controls.Add(Me.btnCompressor)
        Me.grpAudioInput.Controls.Add(Me.btnBassTreble)
        Me.grpAudioInput.Controls.Add(Me.txtVolume)
        Me.grpAudioInput.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpAudioInput.ForeColor = System.Drawing.Color.Blue
        Me.grpAudioInput.Location = New System.Drawing.Point(3, 3)
        Me.grpAudioInput.Name = "grpAudioInput"
        Me.grpAudioInput.Size = New System.Drawing.Size(70, 375)
        Me.grpAudioInput.TabIndex = 2
        Me.grpAudioInput.TabStop = False
        Me.grpAudioInput.Text = "In 20"
        '
        'lblName
        '
        Me.lblName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblName.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.ForeColor = System.Drawing.Color.DodgerBlue
        Me.lblName.Location = New System.Drawing.Point(4, 18)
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
        Me.ctrlLevelBar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctrlLevelBar.Location = New System.Drawing.Point(54, 56)
        Me.ctrlLevelBar.MiddleColor = System.Drawing.Color.Gold
        Me.ctrlLevelBar.ModDetectParamsVisible = True
        Me.ctrlLevelBar.MusicModDetectThreshold = CType(-20, Short)
        Me.ctrlLevelBar.Name = "ctrlLevelBar"
        Me.ctrlLevelBar.ScaleValues = New Short() {CType(-60, Short), CType(-40, Short), CType(-20, Short), CType(-10, Short), CType(-5, Short), CType(0, Short), CType(5, Short), CType(10, Short), CType(15, Short), CType(20, Short)}
        Me.ctrlLevelBar.Size = New System.Drawing.Size(14, 152)
        Me.ctrlLevelBar.SpeechModDetectThreshold = CType(-20, Short)
        Me.ctrlLevelBar.StartColor = System.Drawing.Color.Lime
        Me.ctrlLevelBar.TabIndex = 24
        Me.ctrlLevelBar.Value = -60
        '
        'btnNoiseGate
        '
        Me.btnNoiseGate.BackColor = System.Drawing.Color.AliceBlue
        Me.btnNoiseGate.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNoiseGate.ForeColor = System.Drawing.Color.Blue
        Me.btnNoiseGate.Location = New System.Drawing.Point(8, 283)
        Me.btnNoiseGate.Name = "btnNoiseGate"
        Me.btnNoiseGate.Size = New System.Drawing.Size(53, 20)
        Me.btnNoiseGate.TabIndex = 23
        Me.btnNoiseGate.Text = "NG"
        Me.btnNoiseGate.UseVisualStyleBackColor = False
        '
        'chkMute
        '
        Me.chkMute.AutoSize = True
        Me.chkMute.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMute.ForeColor = System.Drawing.Color.Blue
        Me.chkMute.Location = New System.Drawing.Point(19, 256)
        Me.chkMute.Name = "chkMute"
        Me.chkMute.Size = New System.Drawing.Size(47, 14)
        Me.chkMute.TabIndex = 0
        Me.chkMute.Text = "Mute"
        Me.chkMute.UseVisualStyleBackColor = True
        '
        'oTrackBar
        '
        Me.oTrackBar.BackColor = System.Drawing.SystemColors.Control
        Me.oTrackBar.BorderColor = System.Drawing.Color.Blue
        Me.oTrackBar.BorderStyle = TrackBarLib.BorderStyle.RectangleOuterDotInnerLine
        Me.oTrackBar.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oTrackBar.ForeColor = System.Drawing.Color.Blue
        Me.oTrackBar.IndentHeight = 0
        Me.oTrackBar.IndentWidth = 0
        Me.oTrackBar.Location = New System.Drawing.Point(13, 38)
        Me.oTrackBar.MaxValue = CType(10, Short)
        Me.oTrackBar.Name = "oTrackBar"
        Me.oTrackBar.ScaleValues = New Short() {CType(-60, Short), CType(-40, Short), CType(-20, Short), CType(-10, Short), CType(-5, Short), CType(0, Short), CType(5, Short), CType(10, Short), CType(15, Short), CType(20, Short)}
        Me.oTrackBar.Size = New System.Drawing.Size(34, 186)
        Me.oTrackBar.TabIndex = 20
        Me.oTrackBar.TextTickStyle = System.Windows.Forms.TickStyle.BottomRight
        Me.oTrackBar.TrackLineColor = System.Drawing.Color.Blue
        Me.oTrackBar.TrackLineMaxValue = CType(10, Short)
        Me.oTrackBar.Value = 0
        '
        'lblVolumeUnit
        '
        Me.lblVolumeUnit.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVolumeUnit.ForeColor = System.Drawing.Color.Blue
        Me.lblVolumeUnit.Location = New System.Drawing.Point(48, 232)
        Me.lblVolumeUnit.Name = "lblVolumeUnit"
        Me.lblVolumeUnit.Size = New System.Drawing.Size(18, 12)
        Me.lblVolumeUnit.TabIndex = 18
        Me.lblVolumeUnit.Text = "dB"
        Me.lblVolumeUnit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnCompressor
        '
        Me.btnCompressor.BackColor = System.Drawing.Color.AliceBlue
        Me.btnCompressor.Enabled = False
        Me.btnCompressor.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCompressor.ForeColor = System.Drawing.Color.Blue
        Me.btnCompressor.Location = New System.Drawing.Point(8, 345)
        Me.btnCompressor.Name = "btnCompressor"
        Me.btnCompressor.Size = New System.Drawing.Size(53, 20)
        Me.btnCompressor.TabIndex = 16
        Me.btnCompressor.Text = "COMP"
        Me.btnCompressor.UseVisualStyleBackColor = False
        '
        'btnBassTreble
        '
        Me.btnBassTreble.BackColor = System.Drawing.Color.AliceBlue
        Me.btnBassTreble.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBassTreble.ForeColor = System.Drawing.Color.Blue
        Me.btnBassTreble.Location = New System.Drawing.Point(8, 309)
        Me.btnBassTreble.Name = "btnBassTreble"
        Me.btnBassTreble.Size = New System.Drawing.Size(53, 30)
        Me.btnBassTreble.TabIndex = 15
        Me.btnBassTreble.Text = "BASS" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "TREBLE"
        Me.btnBassTreble.UseVisualStyleBackColor = False
        '
        'txtVolume
        '
        Me.txtVolume.AcceptsReturn = True
        Me.txtVolume.BackColor = System.Drawing.SystemColors.Control
        Me.txtVolume.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtVolume.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVolume.ForeColor = System.Drawing.Color.Blue
        Me.txtVolume.Location = New System.Drawing.Point(6, 230)
        Me.txtVolume.MaxLength = 3
        Me.txtVolume.Name = "txtVolume"
        Me.txtVolume.Size = New System.Drawing.Size(32, 14)
        Me.txtVolume.TabIndex = 9
        Me.txtVolume.Text = "-60"
        Me.txtVolume.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'AudioInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Azure
        Me.Controls.Add(Me.grpAudioInput)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Blue
        Me.Name = "AudioInput"
        Me.Size = New System.Drawing.Size(76, 381)
        Me.grpAudioInput.ResumeLayout(False)
        Me.grpAudioInput.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpAudioInput As System.Windows.Forms.GroupBox
    Friend WithEvents lblVolumeUnit As System.Windows.Forms.Label
    Friend WithEvents btnCompressor As System.Windows.Forms.Button
    Friend WithEvents btnBassTreble As System.Windows.Forms.Button
    Friend WithEvents txtVolume As System.Windows.Forms.TextBox
    Friend WithEvents chkMute As System.Windows.Forms.CheckBox
    Friend WithEvents btnNoiseGate As System.Windows.Forms.Button
    Private WithEvents oTrackBar As TrackBarLib.TrackBar
    Friend WithEvents ctrlLevelBar As LevelBarLib.LevelBar
    Friend WithEvents lblName As System.Windows.Forms.Label


End Class
