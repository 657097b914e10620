Partial Class AudioOutputCrystal
    Friend WithEvents btnCrystal As System.Windows.Forms.Button

    ''' <summary>
    ''' Initialize the graphical objects of the component
    ''' </summary>
    Public Overrides Sub InitializeComponent()

        ' Initialize the base class graphical objects
        MyBase.InitializeComponent()

        ' No already connected occupant
        m_bTypeOccupant = 0

        ' Create the Crystal pushbutton
        Me.btnCrystal = New System.Windows.Forms.Button()

        ' Add the Crystal pushbutton name to the list of the controls
        Me.grpOutput.Controls.Add(Me.btnCrystal)

        ' Crystal Button
        Me.btnCrystal.BackColor = System.Drawing.Color.AliceBlue
        Me.btnCrystal.Font = New System.Drawing.Font("Verdana", 6.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCrystal.ForeColor = System.Drawing.Color.Blue
        Me.btnCrystal.Location = New System.Drawing.Point(Me.btnTestSignal.Left, Me.btnTestSignal.Bottom + 6)
        Me.btnCrystal.Name = "btnCrystal"
        Me.btnCrystal.Size = New System.Drawing.Size(53, 20)
        Me.btnCrystal.TabIndex = 15
        Me.btnCrystal.Image = My.Resources.MatrixControl.Crystal
        Me.btnCrystal.Text = ""
        Me.btnCrystal.UseVisualStyleBackColor = False

        ' Increase the height of the component, below the Crystal pushbutton (the base class
        ' controls are already scaled to the font)
        Me.grpOutput.Size = New System.Drawing.Size(Me.grpOutput.Size.Width, Me.btnCrystal.Bottom + 10)
        Me.Size = New System.Drawing.Size(Me.Size.Width, Me.grpOutput.Bottom + 4)

    End Sub ' InitializeComponent

End Class
