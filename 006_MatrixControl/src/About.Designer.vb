<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class About
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(About))
        Me.PictureBox = New System.Windows.Forms.PictureBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblAppDesc = New System.Windows.Forms.Label()
        Me.lblAppTitle = New System.Windows.Forms.Label()
        Me.lblAppVersion = New System.Windows.Forms.Label()
        Me.lblCompanyWebSiteLink = New System.Windows.Forms.LinkLabel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox
        '
        Me.PictureBox.Image = My.Resources.MatrixControl.AlbevoLogo_178x48
        Me.PictureBox.Location = New System.Drawing.Point(17, 21)
        Me.PictureBox.Name = "PictureBox"
        Me.PictureBox.Size = New System.Drawing.Size(185, 49)
        Me.PictureBox.TabIndex = 0
        Me.PictureBox.TabStop = False
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(485, 165)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(70, 24)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'lblAppDesc
        '
        Me.lblAppDesc.Location = New System.Drawing.Point(208, 52)
        Me.lblAppDesc.Name = "lblAppDesc"
        Me.lblAppDesc.Size = New System.Drawing.Size(347, 18)
        Me.lblAppDesc.TabIndex = 2
        Me.lblAppDesc.Text = "%Desc%"
        Me.lblAppDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAppTitle
        '
        Me.lblAppTitle.Location = New System.Drawing.Point(208, 21)
        Me.lblAppTitle.Name = "lblAppTitle"
        Me.lblAppTitle.Size = New System.Drawing.Size(347, 18)
        Me.lblAppTitle.TabIndex = 3
        Me.lblAppTitle.Text = "%Title%"
        Me.lblAppTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAppVersion
        '
        Me.lblAppVersion.Location = New System.Drawing.Point(17, 103)
        Me.lblAppVersion.Name = "lblAppVersion"
        Me.lblAppVersion.Size = New System.Drawing.Size(538, 18)
        Me.lblAppVersion.TabIndex = 5
        Me.lblAppVersion.Text = "Version %Version%"
        Me.lblAppVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCompanyWebSiteLink
        '
        Me.lblCompanyWebSiteLink.Location = New System.Drawing.Point(17, 137)
        Me.lblCompanyWebSiteLink.Name = "lblCompanyWebSiteLink"
        Me.lblCompanyWebSiteLink.Size = New System.Drawing.Size(538, 13)
        Me.lblCompanyWebSiteLink.TabIndex = 8
        Me.lblCompanyWebSiteLink.TabStop = True
        Me.lblCompanyWebSiteLink.Text = "lblCompanyWebSiteLink"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(17, 85)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(538, 1)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'About
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(561, 196)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblCompanyWebSiteLink)
        Me.Controls.Add(Me.lblAppVersion)
        Me.Controls.Add(Me.lblAppTitle)
        Me.Controls.Add(Me.lblAppDesc)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.PictureBox)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Blue
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "About"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About %Title%"
        CType(Me.PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblAppDesc As System.Windows.Forms.Label
    Friend WithEvents lblAppTitle As System.Windows.Forms.Label
    Friend WithEvents lblAppVersion As System.Windows.Forms.Label
    Friend WithEvents lblCompanyWebSiteLink As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
