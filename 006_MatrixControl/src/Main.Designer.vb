<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.spcMain = New System.Windows.Forms.SplitContainer()
        Me.spcExplorer = New System.Windows.Forms.SplitContainer()
        Me.tvModules = New System.Windows.Forms.TreeView()
        Me.imglstModule = New System.Windows.Forms.ImageList(Me.components)
        Me.tvMatrixInfo = New System.Windows.Forms.TreeView()
        Me.pnlModule = New System.Windows.Forms.Panel()
        Me.tabModule = New System.Windows.Forms.TabControl()
        Me.tabControl = New System.Windows.Forms.TabPage()
        Me.tabRouting = New System.Windows.Forms.TabPage()
        Me.tabSourceTypes = New System.Windows.Forms.TabPage()
        Me.tabPriorities = New System.Windows.Forms.TabPage()
        Me.tabGroups = New System.Windows.Forms.TabPage()
        Me.tabGX3016_1_Keys = New System.Windows.Forms.TabPage()
        Me.tabGX3016_2_Keys = New System.Windows.Forms.TabPage()
        Me.tabGPIs = New System.Windows.Forms.TabPage()
        Me.tabGPOs = New System.Windows.Forms.TabPage()
        Me.oMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNew8x16Matrix = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNew8x8Matrix = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNew4x4Matrix = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNew6x4Matrix = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMatrix = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConnect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRS232 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCom1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCom2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCom3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCom4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIP = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEnglish = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFrench = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSpanish = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPassword = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.oStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.lblMatrixInfos = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblComType = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblComState = New System.Windows.Forms.ToolStripStatusLabel()
        Me.pbProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.oOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.oSaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.spcMain.Panel1.SuspendLayout()
        Me.spcMain.Panel2.SuspendLayout()
        Me.spcMain.SuspendLayout()
        Me.spcExplorer.Panel1.SuspendLayout()
        Me.spcExplorer.Panel2.SuspendLayout()
        Me.spcExplorer.SuspendLayout()
        Me.pnlModule.SuspendLayout()
        Me.tabModule.SuspendLayout()
        Me.oMenuStrip.SuspendLayout()
        Me.oStatusStrip.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'spcMain
        '
        Me.spcMain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.spcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcMain.Location = New System.Drawing.Point(0, 0)
        Me.spcMain.Name = "spcMain"
        '
        'spcMain.Panel1
        '
        Me.spcMain.Panel1.BackColor = System.Drawing.Color.AliceBlue
        Me.spcMain.Panel1.Controls.Add(Me.spcExplorer)
        '
        'spcMain.Panel2
        '
        Me.spcMain.Panel2.BackColor = System.Drawing.Color.AliceBlue
        Me.spcMain.Panel2.Controls.Add(Me.pnlModule)
        Me.spcMain.Size = New System.Drawing.Size(676, 377)
        Me.spcMain.SplitterDistance = 139
        Me.spcMain.TabIndex = 52
        '
        'spcExplorer
        '
        Me.spcExplorer.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.spcExplorer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcExplorer.Location = New System.Drawing.Point(0, 0)
        Me.spcExplorer.Name = "spcExplorer"
        Me.spcExplorer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcExplorer.Panel1
        '
        Me.spcExplorer.Panel1.Controls.Add(Me.tvModules)
        '
        'spcExplorer.Panel2
        '
        Me.spcExplorer.Panel2.Controls.Add(Me.tvMatrixInfo)
        Me.spcExplorer.Size = New System.Drawing.Size(139, 377)
        Me.spcExplorer.SplitterDistance = 132
        Me.spcExplorer.TabIndex = 0
        '
        'tvModules
        '
        Me.tvModules.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvModules.ForeColor = System.Drawing.Color.Blue
        Me.tvModules.ImageIndex = 0
        Me.tvModules.ImageList = Me.imglstModule
        Me.tvModules.Location = New System.Drawing.Point(0, 0)
        Me.tvModules.Name = "tvModules"
        Me.tvModules.SelectedImageIndex = 0
        Me.tvModules.Size = New System.Drawing.Size(135, 128)
        Me.tvModules.TabIndex = 0
        '
        'imglstModule
        '
        Me.imglstModule.ImageStream = CType(resources.GetObject("imglstModule.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstModule.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstModule.Images.SetKeyName(0, "Connected")
        Me.imglstModule.Images.SetKeyName(1, "Disconnected")
        Me.imglstModule.Images.SetKeyName(2, "AlbevoConnected")
        Me.imglstModule.Images.SetKeyName(3, "AlbevoDisconnected")
        Me.imglstModule.Images.SetKeyName(4, "Info")
        Me.imglstModule.Images.SetKeyName(5, "IPRSInterface")
        '
        'tvMatrixInfo
        '
        Me.tvMatrixInfo.BackColor = System.Drawing.Color.AliceBlue
        Me.tvMatrixInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvMatrixInfo.ForeColor = System.Drawing.Color.Blue
        Me.tvMatrixInfo.ImageIndex = 2
        Me.tvMatrixInfo.ImageList = Me.imglstModule
        Me.tvMatrixInfo.Location = New System.Drawing.Point(0, 0)
        Me.tvMatrixInfo.Name = "tvMatrixInfo"
        Me.tvMatrixInfo.SelectedImageIndex = 2
        Me.tvMatrixInfo.Size = New System.Drawing.Size(135, 237)
        Me.tvMatrixInfo.TabIndex = 0
        '
        'pnlModule
        '
        Me.pnlModule.BackColor = System.Drawing.Color.AliceBlue
        Me.pnlModule.Controls.Add(Me.tabModule)
        Me.pnlModule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlModule.Location = New System.Drawing.Point(0, 0)
        Me.pnlModule.Name = "pnlModule"
        Me.pnlModule.Size = New System.Drawing.Size(529, 373)
        Me.pnlModule.TabIndex = 1
        '
        'tabModule
        '
        Me.tabModule.Controls.Add(Me.tabControl)
        Me.tabModule.Controls.Add(Me.tabRouting)
        Me.tabModule.Controls.Add(Me.tabSourceTypes)
        Me.tabModule.Controls.Add(Me.tabPriorities)
        Me.tabModule.Controls.Add(Me.tabGroups)
        Me.tabModule.Controls.Add(Me.tabGX3016_1_Keys)
        Me.tabModule.Controls.Add(Me.tabGX3016_2_Keys)
        Me.tabModule.Controls.Add(Me.tabGPIs)
        Me.tabModule.Controls.Add(Me.tabGPOs)
        Me.tabModule.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabModule.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.tabModule.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.tabModule.Location = New System.Drawing.Point(0, 0)
        Me.tabModule.Name = "tabModule"
        Me.tabModule.SelectedIndex = 0
        Me.tabModule.Size = New System.Drawing.Size(529, 373)
        Me.tabModule.TabIndex = 0
        '
        'tabControl
        '
        Me.tabControl.AutoScroll = True
        Me.tabControl.Location = New System.Drawing.Point(4, 22)
        Me.tabControl.Name = "tabControl"
        Me.tabControl.Padding = New System.Windows.Forms.Padding(3)
        Me.tabControl.Size = New System.Drawing.Size(521, 347)
        Me.tabControl.TabIndex = 0
        Me.tabControl.Tag = ""
        Me.tabControl.Text = "Control"
        Me.tabControl.UseVisualStyleBackColor = True
        '
        'tabRouting
        '
        Me.tabRouting.AutoScroll = True
        Me.tabRouting.Location = New System.Drawing.Point(4, 22)
        Me.tabRouting.Name = "tabRouting"
        Me.tabRouting.Size = New System.Drawing.Size(521, 348)
        Me.tabRouting.TabIndex = 3
        Me.tabRouting.Text = "Routing"
        Me.tabRouting.UseVisualStyleBackColor = True
        '
        'tabSourceTypes
        '
        Me.tabSourceTypes.AutoScroll = True
        Me.tabSourceTypes.Location = New System.Drawing.Point(4, 22)
        Me.tabSourceTypes.Name = "tabSourceTypes"
        Me.tabSourceTypes.Size = New System.Drawing.Size(521, 348)
        Me.tabSourceTypes.TabIndex = 2
        Me.tabSourceTypes.Text = "Source Types"
        Me.tabSourceTypes.UseVisualStyleBackColor = True
        '
        'tabPriorities
        '
        Me.tabPriorities.AutoScroll = True
        Me.tabPriorities.Location = New System.Drawing.Point(4, 22)
        Me.tabPriorities.Name = "tabPriorities"
        Me.tabPriorities.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPriorities.Size = New System.Drawing.Size(521, 348)
        Me.tabPriorities.TabIndex = 1
        Me.tabPriorities.Text = "Priorities"
        Me.tabPriorities.UseVisualStyleBackColor = True
        '
        'tabGroups
        '
        Me.tabGroups.AutoScroll = True
        Me.tabGroups.Location = New System.Drawing.Point(4, 22)
        Me.tabGroups.Name = "tabGroups"
        Me.tabGroups.Size = New System.Drawing.Size(521, 348)
        Me.tabGroups.TabIndex = 5
        Me.tabGroups.Text = "Groups"
        Me.tabGroups.UseVisualStyleBackColor = True
        '
        'tabGX3016_1_Keys
        '
        Me.tabGX3016_1_Keys.AutoScroll = True
        Me.tabGX3016_1_Keys.Location = New System.Drawing.Point(4, 22)
        Me.tabGX3016_1_Keys.Name = "tabGX3016_1_Keys"
        Me.tabGX3016_1_Keys.Size = New System.Drawing.Size(521, 348)
        Me.tabGX3016_1_Keys.TabIndex = 7
        Me.tabGX3016_1_Keys.Text = "GX 3016 1 Keys"
        Me.tabGX3016_1_Keys.UseVisualStyleBackColor = True
        '
        'tabGX3016_2_Keys
        '
        Me.tabGX3016_2_Keys.AutoScroll = True
        Me.tabGX3016_2_Keys.Location = New System.Drawing.Point(4, 22)
        Me.tabGX3016_2_Keys.Name = "tabGX3016_2_Keys"
        Me.tabGX3016_2_Keys.Size = New System.Drawing.Size(521, 348)
        Me.tabGX3016_2_Keys.TabIndex = 8
        Me.tabGX3016_2_Keys.Text = "GX3016 2 Keys"
        Me.tabGX3016_2_Keys.UseVisualStyleBackColor = True
        '
        'tabGPIs
        '
        Me.tabGPIs.AutoScroll = True
        Me.tabGPIs.Location = New System.Drawing.Point(4, 22)
        Me.tabGPIs.Name = "tabGPIs"
        Me.tabGPIs.Size = New System.Drawing.Size(521, 348)
        Me.tabGPIs.TabIndex = 4
        Me.tabGPIs.Text = "GPIs"
        Me.tabGPIs.UseVisualStyleBackColor = True
        '
        'tabGPOs
        '
        Me.tabGPOs.AutoScroll = True
        Me.tabGPOs.Location = New System.Drawing.Point(4, 22)
        Me.tabGPOs.Name = "tabGPOs"
        Me.tabGPOs.Size = New System.Drawing.Size(521, 348)
        Me.tabGPOs.TabIndex = 9
        Me.tabGPOs.Text = "GPOs"
        Me.tabGPOs.UseVisualStyleBackColor = True
        '
        'oMenuStrip
        '
        Me.oMenuStrip.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.oMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuMatrix, Me.mnuSettings, Me.mnuHelp, Me.mnuFilter})
        Me.oMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.oMenuStrip.Name = "oMenuStrip"
        Me.oMenuStrip.Padding = New System.Windows.Forms.Padding(8, 3, 0, 3)
        Me.oMenuStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.oMenuStrip.Size = New System.Drawing.Size(676, 25)
        Me.oMenuStrip.TabIndex = 0
        Me.oMenuStrip.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew, Me.ToolStripSeparator2, Me.mnuClose, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.ShowShortcutKeys = False
        Me.mnuFile.Size = New System.Drawing.Size(38, 19)
        Me.mnuFile.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuNew.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew8x16Matrix, Me.mnuNew8x8Matrix, Me.mnuNew6x4Matrix, Me.mnuNew4x4Matrix})
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.Size = New System.Drawing.Size(117, 22)
        Me.mnuNew.Text = "New"
        '
        'mnuNew8x16Matrix
        '
        Me.mnuNew8x16Matrix.Name = "mnuNew8x16Matrix"
        Me.mnuNew8x16Matrix.Size = New System.Drawing.Size(113, 22)
        Me.mnuNew8x16Matrix.Text = "8x16"
        '
        'mnuNew8x8Matrix
        '
        Me.mnuNew8x8Matrix.Name = "mnuNew8x8Matrix"
        Me.mnuNew8x8Matrix.Size = New System.Drawing.Size(113, 22)
        Me.mnuNew8x8Matrix.Text = "8x8"
        '
        'mnuNew4x4Matrix
        '
        Me.mnuNew4x4Matrix.Name = "mnuNew4x4Matrix"
        Me.mnuNew4x4Matrix.Size = New System.Drawing.Size(113, 22)
        Me.mnuNew4x4Matrix.Text = "4x4"
        '
        'mnuNew6x4Matrix
        '
        Me.mnuNew6x4Matrix.Name = "mnuNew6x4Matrix"
        Me.mnuNew6x4Matrix.Size = New System.Drawing.Size(113, 22)
        Me.mnuNew6x4Matrix.Text = "6x4"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(114, 6)
        '
        'mnuClose
        '
        Me.mnuClose.Enabled = False
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Size = New System.Drawing.Size(117, 22)
        Me.mnuClose.Text = "Close"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(117, 22)
        Me.mnuExit.Text = "E&xit"
        '
        'mnuMatrix
        '
        Me.mnuMatrix.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuConnect})
        Me.mnuMatrix.Name = "mnuMatrix"
        Me.mnuMatrix.Size = New System.Drawing.Size(54, 19)
        Me.mnuMatrix.Text = "Matrix"
        '
        'mnuConnect
        '
        Me.mnuConnect.Name = "mnuConnect"
        Me.mnuConnect.Size = New System.Drawing.Size(152, 22)
        Me.mnuConnect.Text = "Connect"
        '
        'mnuSettings
        '
        Me.mnuSettings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCom, Me.ToolStripSeparator1, Me.mnuLanguage, Me.ToolStripSeparator3, Me.mnuPassword})
        Me.mnuSettings.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuSettings.Name = "mnuSettings"
        Me.mnuSettings.Size = New System.Drawing.Size(65, 19)
        Me.mnuSettings.Text = "Settings"
        '
        'mnuCom
        '
        Me.mnuCom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRS232, Me.mnuIP})
        Me.mnuCom.Name = "mnuCom"
        Me.mnuCom.Size = New System.Drawing.Size(140, 22)
        Me.mnuCom.Text = "Com"
        '
        'mnuRS232
        '
        Me.mnuRS232.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCom1, Me.mnuCom2, Me.mnuCom3, Me.mnuCom4})
        Me.mnuRS232.Name = "mnuRS232"
        Me.mnuRS232.Size = New System.Drawing.Size(122, 22)
        Me.mnuRS232.Text = "RS232"
        '
        'mnuCom1
        '
        Me.mnuCom1.Checked = True
        Me.mnuCom1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuCom1.Name = "mnuCom1"
        Me.mnuCom1.Size = New System.Drawing.Size(123, 22)
        Me.mnuCom1.Tag = "1"
        Me.mnuCom1.Text = "Com 1"
        '
        'mnuCom2
        '
        Me.mnuCom2.Name = "mnuCom2"
        Me.mnuCom2.Size = New System.Drawing.Size(123, 22)
        Me.mnuCom2.Tag = "2"
        Me.mnuCom2.Text = "Com 2"
        '
        'mnuCom3
        '
        Me.mnuCom3.Name = "mnuCom3"
        Me.mnuCom3.Size = New System.Drawing.Size(123, 22)
        Me.mnuCom3.Tag = "3"
        Me.mnuCom3.Text = "Com 3"
        '
        'mnuCom4
        '
        Me.mnuCom4.Name = "mnuCom4"
        Me.mnuCom4.Size = New System.Drawing.Size(123, 22)
        Me.mnuCom4.Tag = "4"
        Me.mnuCom4.Text = "Com 4"
        '
        'mnuIP
        '
        Me.mnuIP.Name = "mnuIP"
        Me.mnuIP.Size = New System.Drawing.Size(122, 22)
        Me.mnuIP.Text = "IP"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(137, 6)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(137, 6)
        '
        'mnuLanguage
        '
        Me.mnuLanguage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEnglish, Me.mnuFrench, Me.mnuSpanish})
        Me.mnuLanguage.Name = "mnuLanguage"
        Me.mnuLanguage.Size = New System.Drawing.Size(140, 22)
        Me.mnuLanguage.Text = "Language"
        '
        'mnuEnglish
        '
        Me.mnuEnglish.Checked = True
        Me.mnuEnglish.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuEnglish.Name = "mnuEnglish"
        Me.mnuEnglish.Size = New System.Drawing.Size(130, 22)
        Me.mnuEnglish.Text = "English"
        '
        'mnuFrench
        '
        Me.mnuFrench.Name = "mnuFrench"
        Me.mnuFrench.Size = New System.Drawing.Size(130, 22)
        Me.mnuFrench.Text = "French"
        '
        'mnuSpanish
        '
        Me.mnuSpanish.Name = "mnuSpanish"
        Me.mnuSpanish.Size = New System.Drawing.Size(130, 22)
        Me.mnuSpanish.Text = "Spanish"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContents, Me.ToolStripSeparator4, Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 19)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuContents
        '
        Me.mnuContents.Name = "mnuContents"
        Me.mnuContents.Size = New System.Drawing.Size(136, 22)
        Me.mnuContents.Text = "&Contents"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(133, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(136, 22)
        Me.mnuAbout.Text = "&About ..."
        '
        'mnuPassword
        '
        Me.mnuPassword.Name = "mnuPassword"
        Me.mnuPassword.Size = New System.Drawing.Size(136, 22)
        Me.mnuPassword.Text = "&Password ..."
        '
        'mnuFilter
        '
        Me.mnuFilter.Enabled = False
        Me.mnuFilter.Name = "mnuFilter"
        Me.mnuFilter.Size = New System.Drawing.Size(53, 19)
        Me.mnuFilter.Text = "Filtres"
        Me.mnuFilter.Visible = False
        '
        'oStatusStrip
        '
        Me.oStatusStrip.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.oStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblMatrixInfos, Me.lblComType, Me.lblComState, Me.pbProgress})
        Me.oStatusStrip.Location = New System.Drawing.Point(0, 402)
        Me.oStatusStrip.Name = "oStatusStrip"
        Me.oStatusStrip.Padding = New System.Windows.Forms.Padding(2, 0, 18, 0)
        Me.oStatusStrip.Size = New System.Drawing.Size(676, 24)
        Me.oStatusStrip.TabIndex = 22
        '
        'lblMatrixInfos
        '
        Me.lblMatrixInfos.AutoSize = False
        Me.lblMatrixInfos.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.lblMatrixInfos.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.lblMatrixInfos.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblMatrixInfos.ForeColor = System.Drawing.Color.Black
        Me.lblMatrixInfos.Name = "lblMatrixInfos"
        Me.lblMatrixInfos.Size = New System.Drawing.Size(150, 19)
        '
        'lblComType
        '
        Me.lblComType.AutoSize = False
        Me.lblComType.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.lblComType.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.lblComType.ForeColor = System.Drawing.Color.Black
        Me.lblComType.Name = "lblComType"
        Me.lblComType.Size = New System.Drawing.Size(150, 19)
        Me.lblComType.Text = "RS232"
        '
        'lblComState
        '
        Me.lblComState.ActiveLinkColor = System.Drawing.SystemColors.Control
        Me.lblComState.AutoSize = False
        Me.lblComState.BackColor = System.Drawing.Color.OrangeRed
        Me.lblComState.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.lblComState.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.lblComState.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.lblComState.ForeColor = System.Drawing.Color.Black
        Me.lblComState.Name = "lblComState"
        Me.lblComState.Size = New System.Drawing.Size(150, 19)
        Me.lblComState.Text = "Disconnected"
        '
        'pbProgress
        '
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(150, 18)
        Me.pbProgress.Step = 1
        '
        'oOpenFileDialog
        '
        Me.oOpenFileDialog.FileName = "OpenFileDialog1"
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.AliceBlue
        Me.pnlMain.Controls.Add(Me.spcMain)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 25)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(676, 377)
        Me.pnlMain.TabIndex = 53
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(676, 426)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.oStatusStrip)
        Me.Controls.Add(Me.oMenuStrip)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ForeColor = System.Drawing.Color.Blue
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.oMenuStrip
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Matrix Control"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.spcMain.Panel1.ResumeLayout(False)
        Me.spcMain.Panel2.ResumeLayout(False)
        Me.spcMain.ResumeLayout(False)
        Me.spcExplorer.Panel1.ResumeLayout(False)
        Me.spcExplorer.Panel2.ResumeLayout(False)
        Me.spcExplorer.ResumeLayout(False)
        Me.pnlModule.ResumeLayout(False)
        Me.tabModule.ResumeLayout(False)
        Me.oMenuStrip.ResumeLayout(False)
        Me.oMenuStrip.PerformLayout()
        Me.oStatusStrip.ResumeLayout(False)
        Me.oStatusStrip.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMatrix As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLanguage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents oStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents lblMatrixInfos As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblComState As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPassword As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents oMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuEnglish As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFrench As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents oOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents oSaveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblComType As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuRS232 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents spcMain As System.Windows.Forms.SplitContainer
    Friend WithEvents tvModules As System.Windows.Forms.TreeView
    Friend WithEvents tabModule As System.Windows.Forms.TabControl
    Friend WithEvents tabControl As System.Windows.Forms.TabPage
    Friend WithEvents tabPriorities As System.Windows.Forms.TabPage
    Friend WithEvents tabSourceTypes As System.Windows.Forms.TabPage
    Friend WithEvents pnlModule As System.Windows.Forms.Panel
    Friend WithEvents spcExplorer As System.Windows.Forms.SplitContainer
    Friend WithEvents mnuConnect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents imglstModule As System.Windows.Forms.ImageList
    Friend WithEvents mnuCom1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCom2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSpanish As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabRouting As System.Windows.Forms.TabPage
    Friend WithEvents tabGroups As System.Windows.Forms.TabPage
    Friend WithEvents tabGPIs As System.Windows.Forms.TabPage
    Friend WithEvents tabGX3016_1_Keys As System.Windows.Forms.TabPage
    Friend WithEvents tabGX3016_2_Keys As System.Windows.Forms.TabPage
    Friend WithEvents tabGPOs As System.Windows.Forms.TabPage
    Friend WithEvents mnuCom3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCom4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tvMatrixInfo As System.Windows.Forms.TreeView
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pbProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents mnuNew8x16Matrix As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNew8x8Matrix As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNew4x4Matrix As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNew6x4Matrix As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilter As System.Windows.Forms.ToolStripMenuItem

End Class
