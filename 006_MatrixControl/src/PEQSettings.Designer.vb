<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PEQSettings
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PEQSettings))
        Me.grpBand1 = New System.Windows.Forms.GroupBox()
        Me.lblFrequency1Color = New System.Windows.Forms.Label()
        Me.lblGainUnit1 = New System.Windows.Forms.Label()
        Me.lblFrequenzUnit1 = New System.Windows.Forms.Label()
        Me.lblGain1 = New System.Windows.Forms.Label()
        Me.txtGain1 = New System.Windows.Forms.TextBox()
        Me.lblQ1 = New System.Windows.Forms.Label()
        Me.txtQ1 = New System.Windows.Forms.TextBox()
        Me.lblFrequency1 = New System.Windows.Forms.Label()
        Me.txtFrequency1 = New System.Windows.Forms.TextBox()
        Me.grpBand2 = New System.Windows.Forms.GroupBox()
        Me.lblFrequency2Color = New System.Windows.Forms.Label()
        Me.lblGainUnit2 = New System.Windows.Forms.Label()
        Me.lblFrequenzUnit2 = New System.Windows.Forms.Label()
        Me.lblGain2 = New System.Windows.Forms.Label()
        Me.txtGain2 = New System.Windows.Forms.TextBox()
        Me.lblQ2 = New System.Windows.Forms.Label()
        Me.txtQ2 = New System.Windows.Forms.TextBox()
        Me.lblFrequency2 = New System.Windows.Forms.Label()
        Me.txtFrequency2 = New System.Windows.Forms.TextBox()
        Me.grpBand3 = New System.Windows.Forms.GroupBox()
        Me.lblFrequency3Color = New System.Windows.Forms.Label()
        Me.lblGainUnit3 = New System.Windows.Forms.Label()
        Me.lblFrequenzUnit3 = New System.Windows.Forms.Label()
        Me.lblGain3 = New System.Windows.Forms.Label()
        Me.txtGain3 = New System.Windows.Forms.TextBox()
        Me.lblQ3 = New System.Windows.Forms.Label()
        Me.txtQ3 = New System.Windows.Forms.TextBox()
        Me.lblFrequency3 = New System.Windows.Forms.Label()
        Me.txtFrequency3 = New System.Windows.Forms.TextBox()
        Me.grpBand4 = New System.Windows.Forms.GroupBox()
        Me.lblFrequency4Color = New System.Windows.Forms.Label()
        Me.lblGainUnit4 = New System.Windows.Forms.Label()
        Me.lblFrequenzUnit4 = New System.Windows.Forms.Label()
        Me.lblGain4 = New System.Windows.Forms.Label()
        Me.txtGain4 = New System.Windows.Forms.TextBox()
        Me.lblQ4 = New System.Windows.Forms.Label()
        Me.txtQ4 = New System.Windows.Forms.TextBox()
        Me.lblFrequency4 = New System.Windows.Forms.Label()
        Me.txtFrequency4 = New System.Windows.Forms.TextBox()
        Me.grpBand5 = New System.Windows.Forms.GroupBox()
        Me.lblFrequency5Color = New System.Windows.Forms.Label()
        Me.lblGainUnit5 = New System.Windows.Forms.Label()
        Me.lblFrequenzUnit5 = New System.Windows.Forms.Label()
        Me.lblGain5 = New System.Windows.Forms.Label()
        Me.txtGain5 = New System.Windows.Forms.TextBox()
        Me.lblQ5 = New System.Windows.Forms.Label()
        Me.txtQ5 = New System.Windows.Forms.TextBox()
        Me.lblFrequency5 = New System.Windows.Forms.Label()
        Me.txtFrequency5 = New System.Windows.Forms.TextBox()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.chkGainAutoScale = New System.Windows.Forms.CheckBox()
        Me.oOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.oPEQGraph = New PEQGraphLib.PEQGraph()
        Me.grpBand1.SuspendLayout()
        Me.grpBand2.SuspendLayout()
        Me.grpBand3.SuspendLayout()
        Me.grpBand4.SuspendLayout()
        Me.grpBand5.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpBand1
        '
        Me.grpBand1.Controls.Add(Me.lblFrequency1Color)
        Me.grpBand1.Controls.Add(Me.lblGainUnit1)
        Me.grpBand1.Controls.Add(Me.lblFrequenzUnit1)
        Me.grpBand1.Controls.Add(Me.lblGain1)
        Me.grpBand1.Controls.Add(Me.txtGain1)
        Me.grpBand1.Controls.Add(Me.lblQ1)
        Me.grpBand1.Controls.Add(Me.txtQ1)
        Me.grpBand1.Controls.Add(Me.lblFrequency1)
        Me.grpBand1.Controls.Add(Me.txtFrequency1)
        Me.grpBand1.Location = New System.Drawing.Point(124, 473)
        Me.grpBand1.Name = "grpBand1"
        Me.grpBand1.Size = New System.Drawing.Size(110, 198)
        Me.grpBand1.TabIndex = 41
        Me.grpBand1.TabStop = False
        Me.grpBand1.Text = "Band 1"
        Me.grpBand1.Visible = False
        '
        'lblFrequency1Color
        '
        Me.lblFrequency1Color.BackColor = System.Drawing.Color.Fuchsia
        Me.lblFrequency1Color.Location = New System.Drawing.Point(23, 27)
        Me.lblFrequency1Color.Name = "lblFrequency1Color"
        Me.lblFrequency1Color.Size = New System.Drawing.Size(54, 11)
        Me.lblFrequency1Color.TabIndex = 8
        '
        'lblGainUnit1
        '
        Me.lblGainUnit1.AutoSize = True
        Me.lblGainUnit1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGainUnit1.ForeColor = System.Drawing.Color.Blue
        Me.lblGainUnit1.Location = New System.Drawing.Point(83, 164)
        Me.lblGainUnit1.Name = "lblGainUnit1"
        Me.lblGainUnit1.Size = New System.Drawing.Size(23, 13)
        Me.lblGainUnit1.TabIndex = 7
        Me.lblGainUnit1.Text = "dB"
        Me.lblGainUnit1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFrequenzUnit1
        '
        Me.lblFrequenzUnit1.AutoSize = True
        Me.lblFrequenzUnit1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrequenzUnit1.ForeColor = System.Drawing.Color.Blue
        Me.lblFrequenzUnit1.Location = New System.Drawing.Point(83, 71)
        Me.lblFrequenzUnit1.Name = "lblFrequenzUnit1"
        Me.lblFrequenzUnit1.Size = New System.Drawing.Size(23, 13)
        Me.lblFrequenzUnit1.TabIndex = 6
        Me.lblFrequenzUnit1.Text = "Hz"
        Me.lblFrequenzUnit1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGain1
        '
        Me.lblGain1.ForeColor = System.Drawing.Color.Blue
        Me.lblGain1.Location = New System.Drawing.Point(27, 146)
        Me.lblGain1.Name = "lblGain1"
        Me.lblGain1.Size = New System.Drawing.Size(38, 13)
        Me.lblGain1.TabIndex = 5
        Me.lblGain1.Text = "Gain"
        Me.lblGain1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGain1
        '
        Me.txtGain1.ForeColor = System.Drawing.Color.Blue
        Me.txtGain1.Location = New System.Drawing.Point(27, 162)
        Me.txtGain1.MaxLength = 3
        Me.txtGain1.Name = "txtGain1"
        Me.txtGain1.Size = New System.Drawing.Size(37, 21)
        Me.txtGain1.TabIndex = 4
        Me.txtGain1.Tag = "0"
        Me.txtGain1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblQ1
        '
        Me.lblQ1.ForeColor = System.Drawing.Color.Blue
        Me.lblQ1.Location = New System.Drawing.Point(26, 99)
        Me.lblQ1.Name = "lblQ1"
        Me.lblQ1.Size = New System.Drawing.Size(39, 13)
        Me.lblQ1.TabIndex = 3
        Me.lblQ1.Text = "Q"
        Me.lblQ1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtQ1
        '
        Me.txtQ1.ForeColor = System.Drawing.Color.Blue
        Me.txtQ1.Location = New System.Drawing.Point(26, 115)
        Me.txtQ1.MaxLength = 4
        Me.txtQ1.Name = "txtQ1"
        Me.txtQ1.Size = New System.Drawing.Size(38, 21)
        Me.txtQ1.TabIndex = 2
        Me.txtQ1.Tag = "0"
        Me.txtQ1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFrequency1
        '
        Me.lblFrequency1.ForeColor = System.Drawing.Color.Blue
        Me.lblFrequency1.Location = New System.Drawing.Point(7, 53)
        Me.lblFrequency1.Name = "lblFrequency1"
        Me.lblFrequency1.Size = New System.Drawing.Size(87, 13)
        Me.lblFrequency1.TabIndex = 1
        Me.lblFrequency1.Text = "Frequency"
        Me.lblFrequency1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFrequency1
        '
        Me.txtFrequency1.ForeColor = System.Drawing.Color.Blue
        Me.txtFrequency1.Location = New System.Drawing.Point(17, 69)
        Me.txtFrequency1.MaxLength = 5
        Me.txtFrequency1.Name = "txtFrequency1"
        Me.txtFrequency1.Size = New System.Drawing.Size(59, 21)
        Me.txtFrequency1.TabIndex = 0
        Me.txtFrequency1.Tag = "0"
        Me.txtFrequency1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grpBand2
        '
        Me.grpBand2.Controls.Add(Me.lblFrequency2Color)
        Me.grpBand2.Controls.Add(Me.lblGainUnit2)
        Me.grpBand2.Controls.Add(Me.lblFrequenzUnit2)
        Me.grpBand2.Controls.Add(Me.lblGain2)
        Me.grpBand2.Controls.Add(Me.txtGain2)
        Me.grpBand2.Controls.Add(Me.lblQ2)
        Me.grpBand2.Controls.Add(Me.txtQ2)
        Me.grpBand2.Controls.Add(Me.lblFrequency2)
        Me.grpBand2.Controls.Add(Me.txtFrequency2)
        Me.grpBand2.Location = New System.Drawing.Point(241, 473)
        Me.grpBand2.Name = "grpBand2"
        Me.grpBand2.Size = New System.Drawing.Size(110, 198)
        Me.grpBand2.TabIndex = 42
        Me.grpBand2.TabStop = False
        Me.grpBand2.Text = "Band 2"
        Me.grpBand2.Visible = False
        '
        'lblFrequency2Color
        '
        Me.lblFrequency2Color.BackColor = System.Drawing.Color.Lime
        Me.lblFrequency2Color.Location = New System.Drawing.Point(23, 27)
        Me.lblFrequency2Color.Name = "lblFrequency2Color"
        Me.lblFrequency2Color.Size = New System.Drawing.Size(54, 11)
        Me.lblFrequency2Color.TabIndex = 9
        '
        'lblGainUnit2
        '
        Me.lblGainUnit2.AutoSize = True
        Me.lblGainUnit2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGainUnit2.ForeColor = System.Drawing.Color.Blue
        Me.lblGainUnit2.Location = New System.Drawing.Point(83, 164)
        Me.lblGainUnit2.Name = "lblGainUnit2"
        Me.lblGainUnit2.Size = New System.Drawing.Size(23, 13)
        Me.lblGainUnit2.TabIndex = 7
        Me.lblGainUnit2.Text = "dB"
        Me.lblGainUnit2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFrequenzUnit2
        '
        Me.lblFrequenzUnit2.AutoSize = True
        Me.lblFrequenzUnit2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrequenzUnit2.ForeColor = System.Drawing.Color.Blue
        Me.lblFrequenzUnit2.Location = New System.Drawing.Point(83, 71)
        Me.lblFrequenzUnit2.Name = "lblFrequenzUnit2"
        Me.lblFrequenzUnit2.Size = New System.Drawing.Size(23, 13)
        Me.lblFrequenzUnit2.TabIndex = 6
        Me.lblFrequenzUnit2.Text = "Hz"
        Me.lblFrequenzUnit2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGain2
        '
        Me.lblGain2.ForeColor = System.Drawing.Color.Blue
        Me.lblGain2.Location = New System.Drawing.Point(27, 146)
        Me.lblGain2.Name = "lblGain2"
        Me.lblGain2.Size = New System.Drawing.Size(38, 13)
        Me.lblGain2.TabIndex = 5
        Me.lblGain2.Text = "Gain"
        Me.lblGain2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGain2
        '
        Me.txtGain2.ForeColor = System.Drawing.Color.Blue
        Me.txtGain2.Location = New System.Drawing.Point(27, 162)
        Me.txtGain2.MaxLength = 3
        Me.txtGain2.Name = "txtGain2"
        Me.txtGain2.Size = New System.Drawing.Size(37, 21)
        Me.txtGain2.TabIndex = 4
        Me.txtGain2.Tag = "1"
        Me.txtGain2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblQ2
        '
        Me.lblQ2.ForeColor = System.Drawing.Color.Blue
        Me.lblQ2.Location = New System.Drawing.Point(26, 99)
        Me.lblQ2.Name = "lblQ2"
        Me.lblQ2.Size = New System.Drawing.Size(39, 13)
        Me.lblQ2.TabIndex = 3
        Me.lblQ2.Text = "Q"
        Me.lblQ2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtQ2
        '
        Me.txtQ2.ForeColor = System.Drawing.Color.Blue
        Me.txtQ2.Location = New System.Drawing.Point(26, 115)
        Me.txtQ2.MaxLength = 4
        Me.txtQ2.Name = "txtQ2"
        Me.txtQ2.Size = New System.Drawing.Size(38, 21)
        Me.txtQ2.TabIndex = 2
        Me.txtQ2.Tag = "1"
        Me.txtQ2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFrequency2
        '
        Me.lblFrequency2.ForeColor = System.Drawing.Color.Blue
        Me.lblFrequency2.Location = New System.Drawing.Point(7, 53)
        Me.lblFrequency2.Name = "lblFrequency2"
        Me.lblFrequency2.Size = New System.Drawing.Size(87, 13)
        Me.lblFrequency2.TabIndex = 1
        Me.lblFrequency2.Text = "Frequency"
        Me.lblFrequency2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFrequency2
        '
        Me.txtFrequency2.ForeColor = System.Drawing.Color.Blue
        Me.txtFrequency2.Location = New System.Drawing.Point(17, 69)
        Me.txtFrequency2.MaxLength = 5
        Me.txtFrequency2.Name = "txtFrequency2"
        Me.txtFrequency2.Size = New System.Drawing.Size(59, 21)
        Me.txtFrequency2.TabIndex = 0
        Me.txtFrequency2.Tag = "1"
        Me.txtFrequency2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grpBand3
        '
        Me.grpBand3.Controls.Add(Me.lblFrequency3Color)
        Me.grpBand3.Controls.Add(Me.lblGainUnit3)
        Me.grpBand3.Controls.Add(Me.lblFrequenzUnit3)
        Me.grpBand3.Controls.Add(Me.lblGain3)
        Me.grpBand3.Controls.Add(Me.txtGain3)
        Me.grpBand3.Controls.Add(Me.lblQ3)
        Me.grpBand3.Controls.Add(Me.txtQ3)
        Me.grpBand3.Controls.Add(Me.lblFrequency3)
        Me.grpBand3.Controls.Add(Me.txtFrequency3)
        Me.grpBand3.Location = New System.Drawing.Point(357, 473)
        Me.grpBand3.Name = "grpBand3"
        Me.grpBand3.Size = New System.Drawing.Size(110, 198)
        Me.grpBand3.TabIndex = 42
        Me.grpBand3.TabStop = False
        Me.grpBand3.Text = "Band 3"
        Me.grpBand3.Visible = False
        '
        'lblFrequency3Color
        '
        Me.lblFrequency3Color.BackColor = System.Drawing.Color.BlueViolet
        Me.lblFrequency3Color.Location = New System.Drawing.Point(23, 27)
        Me.lblFrequency3Color.Name = "lblFrequency3Color"
        Me.lblFrequency3Color.Size = New System.Drawing.Size(54, 11)
        Me.lblFrequency3Color.TabIndex = 8
        '
        'lblGainUnit3
        '
        Me.lblGainUnit3.AutoSize = True
        Me.lblGainUnit3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGainUnit3.ForeColor = System.Drawing.Color.Blue
        Me.lblGainUnit3.Location = New System.Drawing.Point(82, 164)
        Me.lblGainUnit3.Name = "lblGainUnit3"
        Me.lblGainUnit3.Size = New System.Drawing.Size(23, 13)
        Me.lblGainUnit3.TabIndex = 7
        Me.lblGainUnit3.Text = "dB"
        Me.lblGainUnit3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFrequenzUnit3
        '
        Me.lblFrequenzUnit3.AutoSize = True
        Me.lblFrequenzUnit3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrequenzUnit3.ForeColor = System.Drawing.Color.Blue
        Me.lblFrequenzUnit3.Location = New System.Drawing.Point(83, 71)
        Me.lblFrequenzUnit3.Name = "lblFrequenzUnit3"
        Me.lblFrequenzUnit3.Size = New System.Drawing.Size(23, 13)
        Me.lblFrequenzUnit3.TabIndex = 6
        Me.lblFrequenzUnit3.Text = "Hz"
        Me.lblFrequenzUnit3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGain3
        '
        Me.lblGain3.ForeColor = System.Drawing.Color.Blue
        Me.lblGain3.Location = New System.Drawing.Point(27, 146)
        Me.lblGain3.Name = "lblGain3"
        Me.lblGain3.Size = New System.Drawing.Size(38, 13)
        Me.lblGain3.TabIndex = 5
        Me.lblGain3.Text = "Gain"
        Me.lblGain3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGain3
        '
        Me.txtGain3.ForeColor = System.Drawing.Color.Blue
        Me.txtGain3.Location = New System.Drawing.Point(27, 162)
        Me.txtGain3.MaxLength = 3
        Me.txtGain3.Name = "txtGain3"
        Me.txtGain3.Size = New System.Drawing.Size(37, 21)
        Me.txtGain3.TabIndex = 4
        Me.txtGain3.Tag = "2"
        Me.txtGain3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblQ3
        '
        Me.lblQ3.ForeColor = System.Drawing.Color.Blue
        Me.lblQ3.Location = New System.Drawing.Point(26, 99)
        Me.lblQ3.Name = "lblQ3"
        Me.lblQ3.Size = New System.Drawing.Size(39, 13)
        Me.lblQ3.TabIndex = 3
        Me.lblQ3.Text = "Q"
        Me.lblQ3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtQ3
        '
        Me.txtQ3.ForeColor = System.Drawing.Color.Blue
        Me.txtQ3.Location = New System.Drawing.Point(26, 115)
        Me.txtQ3.MaxLength = 4
        Me.txtQ3.Name = "txtQ3"
        Me.txtQ3.Size = New System.Drawing.Size(38, 21)
        Me.txtQ3.TabIndex = 2
        Me.txtQ3.Tag = "2"
        Me.txtQ3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFrequency3
        '
        Me.lblFrequency3.ForeColor = System.Drawing.Color.Blue
        Me.lblFrequency3.Location = New System.Drawing.Point(7, 53)
        Me.lblFrequency3.Name = "lblFrequency3"
        Me.lblFrequency3.Size = New System.Drawing.Size(87, 13)
        Me.lblFrequency3.TabIndex = 1
        Me.lblFrequency3.Text = "Frequency"
        Me.lblFrequency3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFrequency3
        '
        Me.txtFrequency3.ForeColor = System.Drawing.Color.Blue
        Me.txtFrequency3.Location = New System.Drawing.Point(17, 69)
        Me.txtFrequency3.MaxLength = 5
        Me.txtFrequency3.Name = "txtFrequency3"
        Me.txtFrequency3.Size = New System.Drawing.Size(59, 21)
        Me.txtFrequency3.TabIndex = 0
        Me.txtFrequency3.Tag = "2"
        Me.txtFrequency3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grpBand4
        '
        Me.grpBand4.Controls.Add(Me.lblFrequency4Color)
        Me.grpBand4.Controls.Add(Me.lblGainUnit4)
        Me.grpBand4.Controls.Add(Me.lblFrequenzUnit4)
        Me.grpBand4.Controls.Add(Me.lblGain4)
        Me.grpBand4.Controls.Add(Me.txtGain4)
        Me.grpBand4.Controls.Add(Me.lblQ4)
        Me.grpBand4.Controls.Add(Me.txtQ4)
        Me.grpBand4.Controls.Add(Me.lblFrequency4)
        Me.grpBand4.Controls.Add(Me.txtFrequency4)
        Me.grpBand4.Location = New System.Drawing.Point(474, 473)
        Me.grpBand4.Name = "grpBand4"
        Me.grpBand4.Size = New System.Drawing.Size(110, 198)
        Me.grpBand4.TabIndex = 42
        Me.grpBand4.TabStop = False
        Me.grpBand4.Text = "Band 4"
        Me.grpBand4.Visible = False
        '
        'lblFrequency4Color
        '
        Me.lblFrequency4Color.BackColor = System.Drawing.Color.Red
        Me.lblFrequency4Color.Location = New System.Drawing.Point(23, 27)
        Me.lblFrequency4Color.Name = "lblFrequency4Color"
        Me.lblFrequency4Color.Size = New System.Drawing.Size(54, 11)
        Me.lblFrequency4Color.TabIndex = 8
        '
        'lblGainUnit4
        '
        Me.lblGainUnit4.AutoSize = True
        Me.lblGainUnit4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGainUnit4.ForeColor = System.Drawing.Color.Blue
        Me.lblGainUnit4.Location = New System.Drawing.Point(83, 164)
        Me.lblGainUnit4.Name = "lblGainUnit4"
        Me.lblGainUnit4.Size = New System.Drawing.Size(23, 13)
        Me.lblGainUnit4.TabIndex = 7
        Me.lblGainUnit4.Text = "dB"
        Me.lblGainUnit4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFrequenzUnit4
        '
        Me.lblFrequenzUnit4.AutoSize = True
        Me.lblFrequenzUnit4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrequenzUnit4.ForeColor = System.Drawing.Color.Blue
        Me.lblFrequenzUnit4.Location = New System.Drawing.Point(83, 71)
        Me.lblFrequenzUnit4.Name = "lblFrequenzUnit4"
        Me.lblFrequenzUnit4.Size = New System.Drawing.Size(23, 13)
        Me.lblFrequenzUnit4.TabIndex = 6
        Me.lblFrequenzUnit4.Text = "Hz"
        Me.lblFrequenzUnit4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGain4
        '
        Me.lblGain4.ForeColor = System.Drawing.Color.Blue
        Me.lblGain4.Location = New System.Drawing.Point(27, 146)
        Me.lblGain4.Name = "lblGain4"
        Me.lblGain4.Size = New System.Drawing.Size(38, 13)
        Me.lblGain4.TabIndex = 5
        Me.lblGain4.Text = "Gain"
        Me.lblGain4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGain4
        '
        Me.txtGain4.ForeColor = System.Drawing.Color.Blue
        Me.txtGain4.Location = New System.Drawing.Point(27, 162)
        Me.txtGain4.MaxLength = 3
        Me.txtGain4.Name = "txtGain4"
        Me.txtGain4.Size = New System.Drawing.Size(37, 21)
        Me.txtGain4.TabIndex = 4
        Me.txtGain4.Tag = "3"
        Me.txtGain4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblQ4
        '
        Me.lblQ4.ForeColor = System.Drawing.Color.Blue
        Me.lblQ4.Location = New System.Drawing.Point(26, 99)
        Me.lblQ4.Name = "lblQ4"
        Me.lblQ4.Size = New System.Drawing.Size(39, 13)
        Me.lblQ4.TabIndex = 3
        Me.lblQ4.Text = "Q"
        Me.lblQ4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtQ4
        '
        Me.txtQ4.ForeColor = System.Drawing.Color.Blue
        Me.txtQ4.Location = New System.Drawing.Point(26, 115)
        Me.txtQ4.MaxLength = 4
        Me.txtQ4.Name = "txtQ4"
        Me.txtQ4.Size = New System.Drawing.Size(38, 21)
        Me.txtQ4.TabIndex = 2
        Me.txtQ4.Tag = "3"
        Me.txtQ4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFrequency4
        '
        Me.lblFrequency4.ForeColor = System.Drawing.Color.Blue
        Me.lblFrequency4.Location = New System.Drawing.Point(7, 53)
        Me.lblFrequency4.Name = "lblFrequency4"
        Me.lblFrequency4.Size = New System.Drawing.Size(87, 13)
        Me.lblFrequency4.TabIndex = 1
        Me.lblFrequency4.Text = "Frequency"
        Me.lblFrequency4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFrequency4
        '
        Me.txtFrequency4.ForeColor = System.Drawing.Color.Blue
        Me.txtFrequency4.Location = New System.Drawing.Point(17, 69)
        Me.txtFrequency4.MaxLength = 5
        Me.txtFrequency4.Name = "txtFrequency4"
        Me.txtFrequency4.Size = New System.Drawing.Size(59, 21)
        Me.txtFrequency4.TabIndex = 0
        Me.txtFrequency4.Tag = "3"
        Me.txtFrequency4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grpBand5
        '
        Me.grpBand5.Controls.Add(Me.lblFrequency5Color)
        Me.grpBand5.Controls.Add(Me.lblGainUnit5)
        Me.grpBand5.Controls.Add(Me.lblFrequenzUnit5)
        Me.grpBand5.Controls.Add(Me.lblGain5)
        Me.grpBand5.Controls.Add(Me.txtGain5)
        Me.grpBand5.Controls.Add(Me.lblQ5)
        Me.grpBand5.Controls.Add(Me.txtQ5)
        Me.grpBand5.Controls.Add(Me.lblFrequency5)
        Me.grpBand5.Controls.Add(Me.txtFrequency5)
        Me.grpBand5.Location = New System.Drawing.Point(590, 473)
        Me.grpBand5.Name = "grpBand5"
        Me.grpBand5.Size = New System.Drawing.Size(110, 198)
        Me.grpBand5.TabIndex = 42
        Me.grpBand5.TabStop = False
        Me.grpBand5.Text = "Band 5"
        Me.grpBand5.Visible = False
        '
        'lblFrequency5Color
        '
        Me.lblFrequency5Color.BackColor = System.Drawing.Color.Blue
        Me.lblFrequency5Color.Location = New System.Drawing.Point(23, 27)
        Me.lblFrequency5Color.Name = "lblFrequency5Color"
        Me.lblFrequency5Color.Size = New System.Drawing.Size(54, 11)
        Me.lblFrequency5Color.TabIndex = 8
        '
        'lblGainUnit5
        '
        Me.lblGainUnit5.AutoSize = True
        Me.lblGainUnit5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGainUnit5.ForeColor = System.Drawing.Color.Blue
        Me.lblGainUnit5.Location = New System.Drawing.Point(82, 164)
        Me.lblGainUnit5.Name = "lblGainUnit5"
        Me.lblGainUnit5.Size = New System.Drawing.Size(23, 13)
        Me.lblGainUnit5.TabIndex = 7
        Me.lblGainUnit5.Text = "dB"
        Me.lblGainUnit5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFrequenzUnit5
        '
        Me.lblFrequenzUnit5.AutoSize = True
        Me.lblFrequenzUnit5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFrequenzUnit5.ForeColor = System.Drawing.Color.Blue
        Me.lblFrequenzUnit5.Location = New System.Drawing.Point(83, 71)
        Me.lblFrequenzUnit5.Name = "lblFrequenzUnit5"
        Me.lblFrequenzUnit5.Size = New System.Drawing.Size(23, 13)
        Me.lblFrequenzUnit5.TabIndex = 6
        Me.lblFrequenzUnit5.Text = "Hz"
        Me.lblFrequenzUnit5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblGain5
        '
        Me.lblGain5.ForeColor = System.Drawing.Color.Blue
        Me.lblGain5.Location = New System.Drawing.Point(27, 146)
        Me.lblGain5.Name = "lblGain5"
        Me.lblGain5.Size = New System.Drawing.Size(38, 13)
        Me.lblGain5.TabIndex = 5
        Me.lblGain5.Text = "Gain"
        Me.lblGain5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGain5
        '
        Me.txtGain5.ForeColor = System.Drawing.Color.Blue
        Me.txtGain5.Location = New System.Drawing.Point(27, 162)
        Me.txtGain5.MaxLength = 3
        Me.txtGain5.Name = "txtGain5"
        Me.txtGain5.Size = New System.Drawing.Size(37, 21)
        Me.txtGain5.TabIndex = 4
        Me.txtGain5.Tag = "4"
        Me.txtGain5.Text = "-18"
        Me.txtGain5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblQ5
        '
        Me.lblQ5.ForeColor = System.Drawing.Color.Blue
        Me.lblQ5.Location = New System.Drawing.Point(26, 99)
        Me.lblQ5.Name = "lblQ5"
        Me.lblQ5.Size = New System.Drawing.Size(39, 13)
        Me.lblQ5.TabIndex = 3
        Me.lblQ5.Text = "Q"
        Me.lblQ5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtQ5
        '
        Me.txtQ5.ForeColor = System.Drawing.Color.Blue
        Me.txtQ5.Location = New System.Drawing.Point(26, 115)
        Me.txtQ5.MaxLength = 4
        Me.txtQ5.Name = "txtQ5"
        Me.txtQ5.Size = New System.Drawing.Size(38, 21)
        Me.txtQ5.TabIndex = 2
        Me.txtQ5.Tag = "4"
        Me.txtQ5.Text = "18.5"
        Me.txtQ5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFrequency5
        '
        Me.lblFrequency5.ForeColor = System.Drawing.Color.Blue
        Me.lblFrequency5.Location = New System.Drawing.Point(7, 53)
        Me.lblFrequency5.Name = "lblFrequency5"
        Me.lblFrequency5.Size = New System.Drawing.Size(87, 13)
        Me.lblFrequency5.TabIndex = 1
        Me.lblFrequency5.Text = "Frequency"
        Me.lblFrequency5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFrequency5
        '
        Me.txtFrequency5.ForeColor = System.Drawing.Color.Blue
        Me.txtFrequency5.Location = New System.Drawing.Point(17, 69)
        Me.txtFrequency5.MaxLength = 5
        Me.txtFrequency5.Name = "txtFrequency5"
        Me.txtFrequency5.Size = New System.Drawing.Size(59, 21)
        Me.txtFrequency5.TabIndex = 0
        Me.txtFrequency5.Tag = "4"
        Me.txtFrequency5.Text = "20000"
        Me.txtFrequency5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnApply
        '
        Me.btnApply.ForeColor = System.Drawing.Color.Blue
        Me.btnApply.Location = New System.Drawing.Point(567, 708)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(88, 29)
        Me.btnApply.TabIndex = 44
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnReset
        '
        Me.btnReset.ForeColor = System.Drawing.Color.Blue
        Me.btnReset.Location = New System.Drawing.Point(462, 708)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(88, 29)
        Me.btnReset.TabIndex = 45
        Me.btnReset.Text = "Reset"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.ForeColor = System.Drawing.Color.Blue
        Me.btnClose.Location = New System.Drawing.Point(676, 707)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(88, 29)
        Me.btnClose.TabIndex = 46
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'chkGainAutoScale
        '
        Me.chkGainAutoScale.AutoSize = True
        Me.chkGainAutoScale.ForeColor = System.Drawing.Color.Blue
        Me.chkGainAutoScale.Location = New System.Drawing.Point(258, 714)
        Me.chkGainAutoScale.Name = "chkGainAutoScale"
        Me.chkGainAutoScale.Size = New System.Drawing.Size(128, 17)
        Me.chkGainAutoScale.TabIndex = 49
        Me.chkGainAutoScale.Text = "Gain Auto Scale"
        Me.chkGainAutoScale.UseVisualStyleBackColor = True
        '
        'oOpenFileDialog
        '
        Me.oOpenFileDialog.FileName = "OpenFileDialog1"
        '
        'oPEQGraph
        '
        Me.oPEQGraph.BackColor = System.Drawing.Color.White
        Me.oPEQGraph.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.oPEQGraph.ForeColor = System.Drawing.Color.FromArgb(CType(CType(123, Byte), Integer), CType(CType(125, Byte), Integer), CType(CType(123, Byte), Integer))
        Me.oPEQGraph.FrequencyCurveColors = New System.Drawing.Color() {System.Drawing.Color.Fuchsia, System.Drawing.Color.Lime, System.Drawing.Color.BlueViolet, System.Drawing.Color.Red, System.Drawing.Color.Blue, System.Drawing.Color.DarkBlue}
        Me.oPEQGraph.GraphColor = System.Drawing.Color.Azure
        Me.oPEQGraph.IndentHeight = 0
        Me.oPEQGraph.IndentWidth = 0
        Me.oPEQGraph.Location = New System.Drawing.Point(36, 28)
        Me.oPEQGraph.Name = "oPEQGraph"
        Me.oPEQGraph.Size = New System.Drawing.Size(728, 417)
        Me.oPEQGraph.TabIndex = 48
        Me.oPEQGraph.Text = "PEQGraph"
        '
        'PEQSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(804, 746)
        Me.Controls.Add(Me.chkGainAutoScale)
        Me.Controls.Add(Me.oPEQGraph)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.grpBand5)
        Me.Controls.Add(Me.grpBand4)
        Me.Controls.Add(Me.grpBand3)
        Me.Controls.Add(Me.grpBand2)
        Me.Controls.Add(Me.grpBand1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PEQSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.grpBand1.ResumeLayout(False)
        Me.grpBand1.PerformLayout()
        Me.grpBand2.ResumeLayout(False)
        Me.grpBand2.PerformLayout()
        Me.grpBand3.ResumeLayout(False)
        Me.grpBand3.PerformLayout()
        Me.grpBand4.ResumeLayout(False)
        Me.grpBand4.PerformLayout()
        Me.grpBand5.ResumeLayout(False)
        Me.grpBand5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpBand1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblFrequency1 As System.Windows.Forms.Label
    Friend WithEvents txtFrequency1 As System.Windows.Forms.TextBox
    Friend WithEvents lblGain1 As System.Windows.Forms.Label
    Friend WithEvents txtGain1 As System.Windows.Forms.TextBox
    Friend WithEvents lblQ1 As System.Windows.Forms.Label
    Friend WithEvents txtQ1 As System.Windows.Forms.TextBox
    Friend WithEvents lblGainUnit1 As System.Windows.Forms.Label
    Friend WithEvents lblFrequenzUnit1 As System.Windows.Forms.Label
    Friend WithEvents grpBand2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblGainUnit2 As System.Windows.Forms.Label
    Friend WithEvents lblFrequenzUnit2 As System.Windows.Forms.Label
    Friend WithEvents lblGain2 As System.Windows.Forms.Label
    Friend WithEvents txtGain2 As System.Windows.Forms.TextBox
    Friend WithEvents lblQ2 As System.Windows.Forms.Label
    Friend WithEvents txtQ2 As System.Windows.Forms.TextBox
    Friend WithEvents lblFrequency2 As System.Windows.Forms.Label
    Friend WithEvents txtFrequency2 As System.Windows.Forms.TextBox
    Friend WithEvents grpBand3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblGainUnit3 As System.Windows.Forms.Label
    Friend WithEvents lblFrequenzUnit3 As System.Windows.Forms.Label
    Friend WithEvents lblGain3 As System.Windows.Forms.Label
    Friend WithEvents txtGain3 As System.Windows.Forms.TextBox
    Friend WithEvents lblQ3 As System.Windows.Forms.Label
    Friend WithEvents txtQ3 As System.Windows.Forms.TextBox
    Friend WithEvents lblFrequency3 As System.Windows.Forms.Label
    Friend WithEvents txtFrequency3 As System.Windows.Forms.TextBox
    Friend WithEvents grpBand4 As System.Windows.Forms.GroupBox
    Friend WithEvents lblGainUnit4 As System.Windows.Forms.Label
    Friend WithEvents lblFrequenzUnit4 As System.Windows.Forms.Label
    Friend WithEvents lblGain4 As System.Windows.Forms.Label
    Friend WithEvents txtGain4 As System.Windows.Forms.TextBox
    Friend WithEvents lblQ4 As System.Windows.Forms.Label
    Friend WithEvents txtQ4 As System.Windows.Forms.TextBox
    Friend WithEvents lblFrequency4 As System.Windows.Forms.Label
    Friend WithEvents txtFrequency4 As System.Windows.Forms.TextBox
    Friend WithEvents grpBand5 As System.Windows.Forms.GroupBox
    Friend WithEvents lblGainUnit5 As System.Windows.Forms.Label
    Friend WithEvents lblFrequenzUnit5 As System.Windows.Forms.Label
    Friend WithEvents lblGain5 As System.Windows.Forms.Label
    Friend WithEvents txtGain5 As System.Windows.Forms.TextBox
    Friend WithEvents lblQ5 As System.Windows.Forms.Label
    Friend WithEvents txtQ5 As System.Windows.Forms.TextBox
    Friend WithEvents lblFrequency5 As System.Windows.Forms.Label
    Friend WithEvents txtFrequency5 As System.Windows.Forms.TextBox
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents oPEQGraph As PEQGraphLib.PEQGraph
    Friend WithEvents lblFrequency1Color As System.Windows.Forms.Label
    Friend WithEvents lblFrequency2Color As System.Windows.Forms.Label
    Friend WithEvents lblFrequency3Color As System.Windows.Forms.Label
    Friend WithEvents lblFrequency4Color As System.Windows.Forms.Label
    Friend WithEvents lblFrequency5Color As System.Windows.Forms.Label
    Friend WithEvents chkGainAutoScale As System.Windows.Forms.CheckBox
    Friend WithEvents oOpenFileDialog As System.Windows.Forms.OpenFileDialog
End Class
