' Builds and drives a WinForms grid of combo boxes for editing per-input, per-output priority
' values on the matrix tab, and keeps it in step with the device through the polling base class.
' InitCtrls must run first: it creates every label, combo and button, measures the translated
' texts and places them on Main.tabPriorities. TabEnter then fills the grid from
' Main.CurrMatrixParams and, when connected, starts polling, whose ExecCurrReq overrides copy
' device priorities into those shared parameters and refresh the grid. Row and column clicks open
' a Priority dialog that fills a whole row or column. Apply either writes the combos into the
' parameters (offline) or sends changed inputs to the device with polling paused.
Option Strict Off
Option Explicit On

Imports Common
Imports Common.GlobalDefs
Imports Common.GlobalConsts
Imports Common.XX3XXXDefs
Imports Common.XX3XXXMatrixDriverApi

Partial Public Class CTabPriorities
    Inherits CTabPolling

    ''' <summary>
    ''' Language passed on to every Priority dialog opened from a row or column label.
    ''' </summary>
    Private m_tLanguage As LANGUAGE_T = 0

    ''' <summary>
    ''' Single headers above the input columns and beside the output rows; their texts come from
    ''' Translations.
    ''' </summary>
    Private m_tInsLbl As System.Windows.Forms.Label
    Private m_tOutsLbl As System.Windows.Forms.Label

    ''' <summary>
    ''' One number label per possible input, sized to the maximum input count whether or not the
    ''' input is enabled; its Tag holds the zero-based index used by the click handler.
    ''' </summary>
    Private m_tInLbl(-1 + CInt(XX3XXX_NB_MAX_AUDIO_INPUTS)) As System.Windows.Forms.Label
    Private m_tInNameLbl(-1 + CInt(XX3XXX_NB_MAX_AUDIO_INPUTS)) As System.Windows.Forms.Label

    ''' <summary>
    ''' One number label per possible output, laid out as rows down the left side of the grid.
    ''' </summary>
    Private m_tOutLbl(-1 + CInt(XX3XXX_NB_MAX_AUDIO_OUTPUTS)) As System.Windows.Forms.Label
    Private m_tOutNameLbl(-1 + CInt(XX3XXX_NB_MAX_AUDIO_OUTPUTS)) As System.Windows.Forms.Label

    ''' <summary>
    ''' Grid cells indexed (output, input): the first index picks the row, the second the column.
    ''' The _tabInPrio arrays below use the opposite order.
    ''' </summary>
    Private m_tCmb(-1 + CInt(XX3XXX_NB_MAX_AUDIO_OUTPUTS), -1 + CInt(XX3XXX_NB_MAX_AUDIO_INPUTS)) As System.Windows.Forms.ComboBox

    Private m_btnReset As System.Windows.Forms.Button
    Private m_btnApply As System.Windows.Forms.Button

    ''' <summary>
    ''' Shared balloon tooltip for all input and output labels; TabEnter clears and refills it so
    ''' names stay current.
    ''' </summary>
    Private m_ttGlobal As New ToolTip


    ''' <summary>
    ''' Scratch buffer indexed (input, output) that receives priority values read from the device
    ''' before they are compared with Main.CurrMatrixParams.m_tPriorities, which is indexed (output,
    ''' input).
    ''' </summary>
    Private _tabInPrioValue(-1 + CInt(XX3XXX_NB_MAX_AUDIO_INPUTS), -1 + CInt(XX3XXX_NB_MAX_AUDIO_OUTPUTS)) As Byte

    ''' <summary>
    ''' States read alongside the values, same indexing. Each nonzero byte becomes True through
    ''' CBool when compared or stored.
    ''' </summary>
    Private _tabInPrioState(-1 + CInt(XX3XXX_NB_MAX_AUDIO_INPUTS), -1 + CInt(XX3XXX_NB_MAX_AUDIO_OUTPUTS)) As Byte

    ''' <summary>
    ''' Set by ExecCurrReq when any enabled input's values or states differ from the stored
    ''' parameters. Only then is the grid redrawn.
    ''' </summary>
    Private _bIsPrioValueModified As Boolean = False

    '=================================================================
    ' Class constructor
    Public Sub New(ByVal p_tLanguage As LANGUAGE_T)
        ' Registers this tab with the base class under its tab index, then hooks the base polling
        ' timer so polling ticks reach OnPollingTimerElapsed.
        Initialize(Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_PRIORITIES, p_tLanguage)
        AddHandler MyBase.PollingTimer.Tick, AddressOf Me.OnPollingTimerElapsed
        m_tLanguage = p_tLanguage
    End Sub

    '=================================================================
    Public Sub InitCtrls()
        Dim bLoop As Byte
        Dim bLoop2 As Byte

        Dim tNameLblSize As SizeF
        Dim tNbLblSize As SizeF
        Dim tInsOutsLblSize As SizeF
        Dim tInNbLblSize As SizeF
        Dim tOutNbLblSize As SizeF

        Dim nGlobalCtrlHeight As Integer
        Dim nGlobalCtrlWidth As Integer
        Dim nNameLblSpacing As Integer
        Dim nNameLblHorSpacing As Integer
        Dim nCmbCtrlHeight As Integer
        Dim nOutNbLblVerSpacing As Integer
        Dim nCmbSpacing As Integer
        Dim nCmbHeight As Integer
        Dim nCmbDropDownWidth As Integer
        Dim nCmbWidth As Integer
        Dim nCmbInsOffset As Integer
        Dim nCmbOutsOffset As Integer
        Dim nInNbLblHeight As Integer
        Dim nInNbLblSpacing As Integer
        Dim nInNbLblWidth As Integer
        Dim nInNbLblOffset As Integer
        Dim nNameLblHeight As Integer
        Dim nInNameLblSpacing As Integer
        Dim nNameLblWidth As Integer
        Dim nInNameLblOffset As Integer
        Dim nInNameLblWidth As Integer
        Dim nInsOutsLblHeight As Integer
        Dim nInsLblSpacing As Integer
        Dim nInsAreaWidth As Integer
        Dim nInsOutsLblWidth As Integer
        Dim nInsLblOffset As Integer
        Dim nOutNbLblHeight As Integer
        Dim nOutNbLblHorSpacing As Integer
        Dim nOutNbLblWidth As Integer
        Dim nOutNbLblOffset As Integer
        Dim nOutNameLblHeight As Integer
        Dim nOutNameLblHorSpacing As Integer
        Dim nOutNameLblWidth As Integer
        Dim nOutNameLblOffset As Integer
        Dim nOutLblHeight As Integer
        Dim nOutsLblHeight As Integer
        Dim nOutAreaHeight As Integer
        Dim nOutsLblHorSpacing As Integer
        Dim nOutsLblWidth As Integer
        Dim nOutsLblOffset As Integer

        Dim nInLblXPos As Integer = 0
        Dim nOutLblYPos As Integer = 0

        ' Balloon style with a common title; per-label texts are set later in TabEnter, once
        ' channel names are known.
        m_ttGlobal.IsBalloon = True
        m_ttGlobal.ToolTipTitle = Translations.m_sInfoTxt

        m_tInsLbl = New Label
        m_tInsLbl.AutoSize = False
        m_tInsLbl.FlatStyle = Windows.Forms.FlatStyle.System
        m_tInsLbl.TextAlign = ContentAlignment.MiddleCenter
        m_tInsLbl.BorderStyle = BorderStyle.None
        m_tInsLbl.Text = Translations.m_sInsTxt

        ' Creates the input header and name labels for every possible input. Bounds are CByte of
        ' the constant, so the loop counters stay in Byte range.
        For bLoop = 0 To CByte(XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
            m_tInLbl(bLoop) = New Label
            m_tInLbl(bLoop).AutoSize = False
            m_tInLbl(bLoop).FlatStyle = Windows.Forms.FlatStyle.System
            m_tInLbl(bLoop).TextAlign = ContentAlignment.MiddleCenter
            m_tInLbl(bLoop).BorderStyle = BorderStyle.None
            ' The index is stored as a Byte and read back with Convert.ToByte in m_tInLbl_Click to
            ' find the column to fill.
            m_tInLbl(bLoop).Tag = bLoop
            ' One-based display number: index 0 shows as input 1.
            m_tInLbl(bLoop).Text = Translations.m_sIn_i_Txt.Replace("%sInIndex%", (bLoop + 1).ToString)

            m_tInNameLbl(bLoop) = New Label
            m_tInNameLbl(bLoop).AutoSize = False
            m_tInNameLbl(bLoop).FlatStyle = Windows.Forms.FlatStyle.System
            m_tInNameLbl(bLoop).TextAlign = ContentAlignment.MiddleCenter
            m_tInNameLbl(bLoop).BorderStyle = BorderStyle.None
            m_tInNameLbl(bLoop).ForeColor = GLOBAL_DEF_NAME_COLOR
            m_tInNameLbl(bLoop).Font = New Font(GLOBAL_DEF_FONT, FontStyle.Regular)
        Next bLoop

        m_tOutsLbl = New Label
        m_tOutsLbl.AutoSize = False
        m_tOutsLbl.FlatStyle = Windows.Forms.FlatStyle.System
        m_tOutsLbl.TextAlign = ContentAlignment.MiddleCenter
        m_tOutsLbl.BorderStyle = BorderStyle.None
        ' Each space becomes a line break so the outputs caption stacks into a narrow block left
        ' of the output rows.
        m_tOutsLbl.Text = Translations.m_sOutsTxt.Replace(" ", vbNewLine)

        For bLoop = 0 To CByte(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
            m_tOutLbl(bLoop) = New Label
            m_tOutLbl(bLoop).AutoSize = False
            m_tOutLbl(bLoop).FlatStyle = Windows.Forms.FlatStyle.System
            m_tOutLbl(bLoop).TextAlign = ContentAlignment.MiddleCenter
            m_tOutLbl(bLoop).BorderStyle = BorderStyle.None
            m_tOutLbl(bLoop).Tag = bLoop
            m_tOutLbl(bLoop).Text = Translations.m_sOut_i_Txt.Replace("%sOutIndex%", (bLoop + 1).ToString)

            m_tOutNameLbl(bLoop) = New Label
            m_tOutNameLbl(bLoop).AutoSize = False
            m_tOutNameLbl(bLoop).FlatStyle = Windows.Forms.FlatStyle.System
            m_tOutNameLbl(bLoop).TextAlign = ContentAlignment.MiddleCenter
            m_tOutNameLbl(bLoop).BorderStyle = BorderStyle.None
            m_tOutNameLbl(bLoop).ForeColor = GLOBAL_DEF_NAME_COLOR
            m_tOutNameLbl(bLoop).Font = New Font(GLOBAL_DEF_FONT, FontStyle.Regular)
        Next bLoop

        ' Creates every cell for all input/output pairs; the outer loop walks inputs and the inner
        ' loop walks outputs.
        For bLoop2 = 0 To CByte(XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
            For bLoop = 0 To CByte(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
                m_tCmb(bLoop, bLoop2) = New ComboBox
                m_tCmb(bLoop, bLoop2).AutoSize = False
                m_tCmb(bLoop, bLoop2).DrawMode = Windows.Forms.DrawMode.Normal
                m_tCmb(bLoop, bLoop2).FlatStyle = Windows.Forms.FlatStyle.System
                m_tCmb(bLoop, bLoop2).Sorted = False 'To force the adding order and prevent sorting code resource consumption
                ' DropDownList means a cell can only show one of the listed priority strings.
                ' UpdCtrls and the click handlers set its Text to pick an item.
                m_tCmb(bLoop, bLoop2).DropDownStyle = ComboBoxStyle.DropDownList
            Next bLoop
        Next bLoop2
        m_btnReset = New Button
        m_btnReset.UseVisualStyleBackColor = True
        m_btnReset.TextAlign = ContentAlignment.MiddleCenter
        m_btnReset.Text = Translations.m_sResetTxt

        ' The reset and apply handlers are attached here, so InitCtrls must run exactly once or
        ' clicks would fire them twice.
        AddHandler m_btnReset.Click, AddressOf m_btnReset_Click

        m_btnApply = New Button
        m_btnApply.UseVisualStyleBackColor = True
        m_btnApply.TextAlign = ContentAlignment.MiddleCenter
        m_btnApply.Text = Translations.m_sApplyTxt

        AddHandler m_btnApply.Click, AddressOf m_btnApply_Click

        'InsOutsLbl INIT
        'Computing the real corresponding control size
        tInsOutsLblSize = Main.g_tGraphics.MeasureString(m_tInsLbl.Text, GLOBAL_DEF_FONT)
        ' Two pixels of padding are added to the measured text, truncated with Fix. The same +2
        ' rule is used for every label size below.
        nInsOutsLblHeight = Fix(tInsOutsLblSize.Height) + 2
        nInsOutsLblWidth = Fix(tInsOutsLblSize.Width) + 2

        'In_i_Lbl INIT
        'Computing the real corresponding design size : the greater number
        'of character to display will be used for sizing the control
        'A biggest number of character might exist but we consider that
        'this result is large enough
        tInNbLblSize = Main.g_tGraphics.MeasureString(Translations.m_sIn_i_Txt.Replace("%sInIndex%", XX3XXX_NB_MAX_AUDIO_INPUTS.ToString), GLOBAL_DEF_FONT)
        ' Sizing uses the label text for the highest input number, so the widest number fits. For
        ' example, a maximum of 16 is measured as the text for input 16.
        nInNbLblHeight = Fix(tInNbLblSize.Height) + 2
        nInNbLblWidth = Fix(tInNbLblSize.Width) + 2

        'In_i_NameLbl INIT
        'Computing the real corresponding control size
        tNameLblSize = GLOBAL_DEF_NAME_LBL_SIZE
        ' Name labels use the fixed GLOBAL_DEF_NAME_LBL_SIZE rather than a measured text, so long
        ' channel names are clipped to that box.
        nNameLblHeight = Fix(tNameLblSize.Height) + 2
        nNameLblWidth = Fix(tNameLblSize.Width) + 2

        'OutsLbl INIT
        'Computing the real corresponding control size
        tInsOutsLblSize = Main.g_tGraphics.MeasureString(m_tOutsLbl.Text, GLOBAL_DEF_FONT)
        ' Measured after the spaces became line breaks, so the height covers every stacked line.
        nOutsLblHeight = Fix(tInsOutsLblSize.Height) + 2
        nOutsLblWidth = Fix(tInsOutsLblSize.Width) + 2

        'Out_j_Lbl INIT
        'Computing the real corresponding design size : the greater number
        'of character to display will be used for sizing the control
        'A biggest number of character might exist but we consider that
        'this result is large enough
        tOutNbLblSize = Main.g_tGraphics.MeasureString(Translations.m_sOut_i_Txt.Replace("%sOutIndex%", XX3XXX_NB_MAX_AUDIO_OUTPUTS.ToString), GLOBAL_DEF_FONT)
        nOutNbLblHeight = Fix(tOutNbLblSize.Height) + 2
        nOutNbLblWidth = Fix(tOutNbLblSize.Width) + 2

        'Out_j_NameLbl INIT
        'Computing the real corresponding control size
        tNameLblSize = GLOBAL_DEF_NAME_LBL_SIZE
        nOutNameLblHeight = Fix(tNameLblSize.Height) + 2
        nOutNameLblWidth = Fix(tNameLblSize.Width) + 2

        'Out_j_In_i_Cmb INIT
        'Computing the real corresponding design size : the greater value
        'of character to display will be used for sizing the control
        'A biggest value might exist but we consider that
        'this result is large enough
        tNbLblSize = Main.g_tGraphics.MeasureString(CByte(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1).ToString, GLOBAL_DEF_FONT)

        ' Item height and drop-down width come from the widest priority string, the maximum output
        ' count minus one.
        nCmbHeight = Fix(tNbLblSize.Height) + 2
        nCmbDropDownWidth = Fix(tNbLblSize.Width) + 2

        ' The first cell's ItemHeight is set before reading its Height. That one height is then
        ' used for every cell and for the row pitch.
        m_tCmb(0, 0).ItemHeight = nCmbHeight

        nCmbCtrlHeight = m_tCmb(0, 0).Height

        ' The closed combo is 25 pixels wider than its list text, leaving room next to the text
        ' for the drop-down button.
        nCmbWidth = nCmbDropDownWidth + 25


        'ResetBtn INIT
        tInsOutsLblSize = Main.g_tGraphics.MeasureString(m_btnReset.Text, GLOBAL_DEF_FONT)

        ' Both buttons get the larger of the two measured texts plus 20 by 10 pixels, so Reset and
        ' Apply end up the same size in any language.
        nGlobalCtrlWidth = Fix(tInsOutsLblSize.Width) + 20
        nGlobalCtrlHeight = Fix(tInsOutsLblSize.Height) + 10

        'Computing ApplyBtn width for all languages
        tInsOutsLblSize = Main.g_tGraphics.MeasureString(m_btnApply.Text, GLOBAL_DEF_FONT)

        nGlobalCtrlWidth = CInt(Math.Max(nGlobalCtrlWidth, Fix(tInsOutsLblSize.Width) + 20))
        nGlobalCtrlHeight = CInt(Math.Max(nGlobalCtrlHeight, Fix(tInsOutsLblSize.Height) + 10))

        ' Row pitch is the tallest item in a grid row: output number label, name label or combo.
        nNameLblSpacing = Math.Max(nOutNbLblHeight, nOutNameLblHeight)
        nNameLblSpacing = Math.Max(nNameLblSpacing, nCmbCtrlHeight)

        ' Example: output labels 15 high, name labels 22, combos 21 give a pitch of 22, and rows
        ' start 32 pixels apart.
        nOutNbLblVerSpacing = nNameLblSpacing + 10 'height space between two successive (m_tCmb, m_tOutLbl, m_tOutNameLbl) group vertical center

        ' Column pitch is the widest item in a grid column: input number label, name label or
        ' combo width.
        nNameLblHorSpacing = Math.Max(nInNbLblWidth, nNameLblWidth)
        nNameLblHorSpacing = Math.Max(nNameLblHorSpacing, nCmbWidth)

        nCmbSpacing = nNameLblHorSpacing + 10 'width space between two successive (m_tCmb, m_tInLbl, m_tInNameLbl) group horizontal center

        nInsLblSpacing = nInsOutsLblHeight + 10

        ' Header width spans eight column pitches minus the trailing 10-pixel gap; m_tInsLbl is
        ' centred over this width.
        nInNameLblWidth = 8 * (nNameLblHorSpacing + 10) - 10 'width of (m_tInLbl, m_tInNameLbl) group

        nInsAreaWidth = nInNameLblWidth + 10 'width of in area

        nInNbLblSpacing = nInNbLblHeight + 10

        nInNameLblSpacing = nNameLblHeight + 10

        ' Height spans sixteen row pitches minus the trailing gap; m_tOutsLbl is centred
        ' vertically within it.
        nOutLblHeight = 16 * (nNameLblSpacing + 10) - 10 'height of (m_tCmb, m_tOutLbl, m_tOutNameLbl) group

        nOutAreaHeight = nOutLblHeight + 10 'height of out area

        nOutsLblHorSpacing = nOutsLblWidth + 10

        nOutNbLblHorSpacing = nOutNbLblWidth + 10

        nOutNameLblHorSpacing = nOutNameLblWidth + 10

        nInsLblOffset = 0

        ' Each offset centres a smaller item inside its slot with integer division. Example: a
        ' 40-pixel label in an 80-pixel column pitch gets (80 - 40) \ 2 = 20.
        If (nInsOutsLblWidth < nInNameLblWidth) Then nInsLblOffset = (nInNameLblWidth - nInsOutsLblWidth) \ 2

        nInNbLblOffset = 0

        If (nInNbLblWidth < nNameLblHorSpacing) Then nInNbLblOffset = (nNameLblHorSpacing - nInNbLblWidth) \ 2

        nInNameLblOffset = 0

        If (nNameLblWidth < nNameLblHorSpacing) Then nInNameLblOffset = (nNameLblHorSpacing - nNameLblWidth) \ 2

        nOutsLblOffset = 0

        If (nOutsLblHeight < nOutLblHeight) Then nOutsLblOffset = (nOutLblHeight - nOutsLblHeight) \ 2

        nOutNbLblOffset = 0

        If (nOutNbLblHeight < nNameLblSpacing) Then nOutNbLblOffset = (nNameLblSpacing - nOutNbLblHeight) \ 2

        nOutNameLblOffset = 0

        If (nOutNameLblHeight < nNameLblSpacing) Then nOutNameLblOffset = (nNameLblSpacing - nOutNameLblHeight) \ 2

        nCmbInsOffset = 0
        nCmbOutsOffset = 0

        ' Combos are centred both vertically in the row pitch and horizontally in the column
        ' pitch. Example: a 21-high combo in a 22 pitch gets (22 - 21) \ 2 = 0.
        If (nCmbCtrlHeight < nNameLblSpacing) Then nCmbOutsOffset = (nNameLblSpacing - nCmbCtrlHeight) \ 2

        If (nCmbWidth < nNameLblHorSpacing) Then nCmbInsOffset = (nNameLblHorSpacing - nCmbWidth) \ 2

        'Dynamic Place Placement

        'InsLbl placement
        With m_tInsLbl
            .Size = New Size(nInsOutsLblWidth, nInsOutsLblHeight)
            ' Grid columns start after three left-hand blocks (outs caption, output numbers,
            ' output names) plus 5-pixel margins on each side. The header's centring offset is
            ' added to that start.
            .Location = New Point(5 + nOutsLblHorSpacing + nOutNbLblHorSpacing + nOutNameLblHorSpacing + nInsLblOffset + 5, 10)
            Main.tabPriorities.Controls.Add(m_tInsLbl)
        End With

        'In_i_Lbl placement
        nInLblXPos = 5 + nOutsLblHorSpacing + nOutNbLblHorSpacing + nOutNameLblHorSpacing + 5 + nInNbLblOffset

        ' Input number labels are placed left to right, one column pitch apart, in a row under the
        ' header.
        For bLoop = 0 To CByte(XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
            With m_tInLbl(bLoop)
                .Size = New Size(nInNbLblWidth, nInNbLblHeight)
                .Location = New Point(nInLblXPos, 5 + nInsLblSpacing + 5)
                Main.tabPriorities.Controls.Add(m_tInLbl(bLoop))

                ' Row and column labels are clickable; the enter and leave handlers show a hand
                ' cursor to signal this.
                AddHandler m_tInLbl(bLoop).Click, AddressOf m_tInLbl_Click
                AddHandler m_tInLbl(bLoop).MouseEnter, AddressOf m_tInOutLbl_MouseEnter
                AddHandler m_tInLbl(bLoop).MouseLeave, AddressOf m_tInOutLbl_MouseLeave

                nInLblXPos = nInLblXPos + nCmbSpacing
            End With
        Next bLoop

        'In_i_NameLbl placement
        nInLblXPos = 5 + nOutsLblHorSpacing + nOutNbLblHorSpacing + nOutNameLblHorSpacing + 5 + nInNameLblOffset

        For bLoop = 0 To CByte(XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
            With m_tInNameLbl(bLoop)
                .Size = New Size(nNameLblWidth, nNameLblHeight)
                ' Name labels sit one name-label spacing below the input numbers, using the same
                ' column pitch.
                .Location = New Point(nInLblXPos, 5 + nInsLblSpacing + nInNameLblSpacing + 5)
                Main.tabPriorities.Controls.Add(m_tInNameLbl(bLoop))
                nInLblXPos = nInLblXPos + nCmbSpacing
            End With
        Next bLoop

        'OutsLbl placement
        With m_tOutsLbl
            .Size = New Size(nOutsLblWidth, nOutsLblHeight)
            ' The outs caption sits at x = 10, below the three header rows, centred vertically
            ' against the full grid height.
            .Location = New Point(10, 5 + nInsLblSpacing + nInNbLblSpacing + nInNameLblSpacing + nOutsLblOffset + 5)
            Main.tabPriorities.Controls.Add(m_tOutsLbl)
        End With

        'Out_j_Lbl placement
        nOutLblYPos = 5 + nInsLblSpacing + nInNbLblSpacing + nInNameLblSpacing + 5 + nOutNbLblOffset

        ' Output number labels go down the left side, one row pitch apart, starting at the same y
        ' as the first grid row.
        For bLoop = 0 To CByte(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
            With m_tOutLbl(bLoop)
                .Size = New Size(nOutNbLblWidth, nOutNbLblHeight)
                .Location = New Point(5 + nOutsLblHorSpacing + 5, nOutLblYPos)
                Main.tabPriorities.Controls.Add(m_tOutLbl(bLoop))

                AddHandler m_tOutLbl(bLoop).Click, AddressOf m_tOutLbl_Click
                AddHandler m_tOutLbl(bLoop).MouseEnter, AddressOf m_tInOutLbl_MouseEnter
                AddHandler m_tOutLbl(bLoop).MouseLeave, AddressOf m_tInOutLbl_MouseLeave

                nOutLblYPos = nOutLblYPos + nOutNbLblVerSpacing
            End With
        Next bLoop

        'Out_j_NameLbl placement
        nOutLblYPos = 5 + nInsLblSpacing + nInNbLblSpacing + nInNameLblSpacing + 5 + nOutNameLblOffset
        For bLoop = 0 To CByte(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
            With m_tOutNameLbl(bLoop)
                .Size = New Size(nOutNameLblWidth, nOutNameLblHeight)
                ' Output name labels form the column right after the output numbers.
                .Location = New Point(5 + nOutsLblHorSpacing + nOutNbLblHorSpacing + 5, nOutLblYPos)
                Main.tabPriorities.Controls.Add(m_tOutNameLbl(bLoop))
                nOutLblYPos = nOutLblYPos + nOutNbLblVerSpacing
            End With
        Next bLoop

        'Out_j_In_i_Cmb placement

        nOutLblYPos = 5 + nInsLblSpacing + nInNbLblSpacing + nInNameLblSpacing + 5 + nCmbOutsOffset

        ' Places each cell row by row. x restarts at the first grid column for every output, and y
        ' steps by the row pitch after each row.
        For bLoop = 0 To CByte(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
            nInLblXPos = 5 + nOutsLblHorSpacing + nOutNbLblHorSpacing + nOutNameLblHorSpacing + 5 + nCmbInsOffset

            For bLoop2 = 0 To CByte(XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
                ' The measured item height and drop-down width are applied to every cell, not only
                ' to the first one measured above.
                m_tCmb(bLoop, bLoop2).ItemHeight = nCmbHeight
                m_tCmb(bLoop, bLoop2).DropDownWidth = nCmbDropDownWidth

                With m_tCmb(bLoop, bLoop2)
                    .Size = New Size(nCmbWidth, nCmbCtrlHeight)
                    .Location = New Point(nInLblXPos, nOutLblYPos)
                    Main.tabPriorities.Controls.Add(m_tCmb(bLoop, bLoop2))
                    nInLblXPos = nInLblXPos + nCmbSpacing
                End With
            Next bLoop2
            nOutLblYPos = nOutLblYPos + nOutNbLblVerSpacing
        Next bLoop

        ' Place ResetBtn control on the screen
        With m_btnReset
            .Size = New Size(nGlobalCtrlWidth, nGlobalCtrlHeight)
            ' Reset goes 10 pixels below the bottom-left cell (last output, first input), aligned
            ' with the grid's left edge.
            .Location = New Point(m_tCmb(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, 0).Location.X, m_tCmb(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, 0).Location.Y + m_tCmb(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, 0).Height + 10)
            Main.tabPriorities.Controls.Add(m_btnReset)

        End With

        ' Place ApplyBtn control on the screen
        With m_btnApply
            .Size = New Size(nGlobalCtrlWidth, nGlobalCtrlHeight)
            ' Apply sits 5 pixels to the right of Reset on the same line.
            .Location = New Point(m_btnReset.Location.X + m_btnReset.Size.Width + 5, m_btnReset.Location.Y)
            Main.tabPriorities.Controls.Add(m_btnApply)

        End With
    End Sub


    '=================================================================
    Public Sub TabEnter()
        Dim bResult As Boolean = False
        Dim bLoop As Byte

        ' Grid items and values are refreshed first, then names and the Apply state. All of this
        ' reads Main.CurrMatrixParams, so the tab shows the last known parameters before any poll
        ' result arrives.
        UpdCtrls()
        UpdCtrlsNamesValues()
        UpdCtrlsHostSystem()

        ' Tooltips are rebuilt on every entry, so renamed channels show their current names. Each
        ' tip reads like the label text followed by the channel name in parentheses.
        m_ttGlobal.RemoveAll()

        For bLoop = 0 To CByte(XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
            m_ttGlobal.SetToolTip(m_tInLbl(bLoop), Translations.m_sIn_i_Txt.Replace("%sInIndex%", (bLoop + 1).ToString) & " (" & Main.CurrMatrixParams.m_tAudioInputs(bLoop).m_sName & ")")
        Next bLoop

        For bLoop = 0 To CByte(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
            m_ttGlobal.SetToolTip(m_tOutLbl(bLoop), Translations.m_sOut_i_Txt.Replace("%sOutIndex%", (bLoop + 1).ToString) & " (" & Main.CurrMatrixParams.m_tAudioOutputs(bLoop).m_sName & ")")
        Next bLoop

        ' Polling only starts when a connection exists; offline the tab works only on the stored
        ' parameters.
        If Main.g_bConnected Then
            ComErrorCounter = 0

            ' bResult comes back from the base class. When it is False, the current request type
            ' is reset before polling starts.
            SelectPollingSequence(Main.CurrMatrixParams.m_tProperties.m_tType, Main.CurrHostSystemType, bResult)

            If Not bResult Then
                ' Reinit current request type
                PollingSequence.InitCurrReqType()
            End If

            StartPolling()

        End If
    End Sub

    '=================================================================
    ' Runs the current polling request; priorities changed on the device update the stored
    ' settings and the grid. False on a com failure.
    Protected Overrides Function ExecCurrReq() As Boolean
        Dim bLoop As Byte
        Dim bLoop2 As Byte

        ' The priorities request is handled here; every other request type goes to the base
        ' implementation.
        Select Case CurrReqType
            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_PRIORITIES
                ' Cleared on every priorities poll, so the redraw below reacts only to differences
                ' found in this pass.
                _bIsPrioValueModified = False
                For bLoop = 0 To CByte(XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
                    ' Disabled inputs are not read; their stored priorities are left as they were.
                    If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(bLoop) Then Continue For

                    ' Element (bLoop, 0) is passed, and the loop below reads that input's whole
                    ' row of outputs from the buffer. A failed read returns False at once, so
                    ' inputs already copied in this pass keep their new values.
                    If Not GetInPriorities(bLoop, _tabInPrioValue(bLoop, 0), _tabInPrioState(bLoop, 0)) Then Return False

                    For bLoop2 = 0 To CByte(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
                        ' The buffer is (input, output) and the parameters are (output, input), so
                        ' the indexes swap here. Only differing entries are copied, and each copy
                        ' raises the modified flag.
                        If _tabInPrioValue(bLoop, bLoop2) <> Main.CurrMatrixParams.m_tPriorities(bLoop2, bLoop).m_nValue Or _
                           CBool(_tabInPrioState(bLoop, bLoop2)) <> Main.CurrMatrixParams.m_tPriorities(bLoop2, bLoop).m_bState Then
                            Main.CurrMatrixParams.m_tPriorities(bLoop2, bLoop).m_nValue = _tabInPrioValue(bLoop, bLoop2)
                            Main.CurrMatrixParams.m_tPriorities(bLoop2, bLoop).m_bState = CBool(_tabInPrioState(bLoop, bLoop2))
                            _bIsPrioValueModified = True
                        End If
                    Next bLoop2
                Next bLoop

                ' Update controls
                If _bIsPrioValueModified Then UpdCtrls()
            Case Else
                If Not MyBase.ExecCurrReq() Then Return False
                ' When the base class reports a changed sequence, the Apply button is re-evaluated
                ' for the current host system type.
                If IsSeqModif Then UpdCtrlsHostSystem()
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Copies display names into the name labels of enabled inputs and outputs. A label is written
    ''' only when its text differs from the name. Disabled channels are skipped, so they keep the
    ''' empty text UpdCtrls gave them.
    ''' </summary>
    Private Sub UpdCtrlsNamesValues()
        Dim bLoop As Byte

        ' Update disp names for audio inputs
        For bLoop = 0 To CByte(XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
            If Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(bLoop) Then

                If Not String.Compare(m_tInNameLbl(bLoop).Text, Main.CurrMatrixParams.m_tAudioInputs(bLoop).m_sNameDisplayTxt) = 0 Then
                    m_tInNameLbl(bLoop).Text = Main.CurrMatrixParams.m_tAudioInputs(bLoop).m_sNameDisplayTxt
                End If
            End If
        Next bLoop

        ' Update disp names for audio outputs
        For bLoop = 0 To CByte((XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1))
            If Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(bLoop) Then
                If Not String.Compare(m_tOutNameLbl(bLoop).Text, Main.CurrMatrixParams.m_tAudioOutputs(bLoop).m_sNameDisplayTxt) = 0 Then
                    m_tOutNameLbl(bLoop).Text = Main.CurrMatrixParams.m_tAudioOutputs(bLoop).m_sNameDisplayTxt
                End If
            End If
        Next bLoop
    End Sub

    ''' <summary>
    ''' Brings the grid in line with Main.CurrMatrixParams in two stages. The list items and enabled
    ''' states are rebuilt only when the input or output count differs from the cached
    ''' NbAudioIns/NbAudioOuts. Cell values are rewritten on every call.
    ''' </summary>
    Private Sub UpdCtrls()
        Dim bLoop2 As Byte
        Dim bLoop As Byte

        Dim bEnable As Boolean
        Dim sTmpArray() As String

        ' The cached counts are updated first, so the rebuild runs once per change in count and
        ' later calls skip to the value pass.
        If ((Not Main.CurrMatrixParams.m_tConfig.m_tNbAudioIns = NbAudioIns) Or (Not Main.CurrMatrixParams.m_tConfig.m_tNbAudioOuts = NbAudioOuts)) Then
            NbAudioIns = Main.CurrMatrixParams.m_tConfig.m_tNbAudioIns
            NbAudioOuts = Main.CurrMatrixParams.m_tConfig.m_tNbAudioOuts

            ' Update ctrls for audio inputs
            For bLoop = 0 To CByte(XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
                ' Each input's enable flag drives its header, its name label and every cell in its
                ' column.
                bEnable = Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(bLoop)

                If Not m_tInLbl(bLoop).Enabled = bEnable Then
                    m_tInLbl(bLoop).Enabled = bEnable
                End If

                If Not m_tInNameLbl(bLoop).Enabled = bEnable Then
                    m_tInNameLbl(bLoop).Enabled = bEnable
                End If

                ' Update ctrls for audio outputs
                For bLoop2 = 0 To CByte(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
                    If Not (m_tCmb(bLoop2, bLoop).Enabled = bEnable) Then
                        m_tCmb(bLoop2, bLoop).Enabled = bEnable
                    End If

                    ' Every cell in the column is emptied. Only cells in enabled rows and columns
                    ' get items back further down.
                    m_tCmb(bLoop2, bLoop).Items.Clear()
                    m_tCmb(bLoop2, bLoop).SelectedIndex = -1
                Next bLoop2

                If Not bEnable Then
                    m_tInNameLbl(bLoop).Text = ""
                End If
            Next bLoop

            ' These are the priority choices "0" up to XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1. If that
            ' constant were 16, the list would be "0" to "15", matching the range accepted below.
            ReDim sTmpArray(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)

            ' The list runs "0", "1", ... up to one less than the maximum output count, in that
            ' order, since Sorted is off.
            For bLoop = 0 To CByte((XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1))
                sTmpArray(bLoop) = (bLoop).ToString()
            Next bLoop

            For bLoop = 0 To CByte((XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1))
                ' The output's enable flag drives its row labels. In a disabled row, cells of
                ' enabled inputs are disabled again and get no items.
                bEnable = Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(bLoop)

                If Not (m_tOutLbl(bLoop).Enabled = bEnable) Then
                    m_tOutLbl(bLoop).Enabled = bEnable
                End If

                If Not (m_tOutNameLbl(bLoop).Enabled = bEnable) Then
                    m_tOutNameLbl(bLoop).Enabled = bEnable
                End If

                If Not (bEnable) Then
                    m_tOutNameLbl(bLoop).Text = ""
                End If

                ' Update ctrls for audio inputs
                For bLoop2 = 0 To CByte(XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
                    If Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(bLoop2) Then
                        If bEnable Then
                            ' The same string array is added to every active cell, so all of them
                            ' offer the same choices.
                            m_tCmb(bLoop, bLoop2).Items.AddRange(CType(sTmpArray, Object()))
                        Else
                            If (m_tCmb(bLoop, bLoop2).Enabled) Then
                                m_tCmb(bLoop, bLoop2).Enabled = False
                            End If
                        End If
                    End If
                Next bLoop2
            Next bLoop
        End If
        ' Runs on every call, including the first TabEnter and each poll that found changes.
        For bLoop = 0 To CByte((XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1))

            If Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(bLoop) Then
                For bLoop2 = 0 To CByte(XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
                    If Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(bLoop2) Then
                        ' A stored value above 15 is replaced by the input's one-based number
                        ' before display. Example: a value of 20 at input index 2 becomes 3, and
                        ' that value is kept in the parameters.
                        If Main.CurrMatrixParams.m_tPriorities(bLoop, bLoop2).m_nValue < 0 Or Main.CurrMatrixParams.m_tPriorities(bLoop, bLoop2).m_nValue > 15 Then
                            Main.CurrMatrixParams.m_tPriorities(bLoop, bLoop2).m_nValue = CByte(bLoop2 + 1)
                        End If

                        ' The text is written only when it differs from the stored value; writing
                        ' it selects the matching list item.
                        If m_tCmb(bLoop, bLoop2).Text <> Main.CurrMatrixParams.m_tPriorities(bLoop, bLoop2).m_nValue.ToString Then
                            m_tCmb(bLoop, bLoop2).Text = Main.CurrMatrixParams.m_tPriorities(bLoop, bLoop2).m_nValue.ToString
                        End If
                    End If
                Next bLoop2
            End If
        Next bLoop

    End Sub

    Private Sub UpdCtrlsHostSystem()
        ' Under the MULTIDNSUPERVISION host type Apply is disabled, so priorities can only be
        ' viewed. Any other type re-enables it. The Enabled property is written only when it
        ' changes.
        If Main.CurrHostSystemType = DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION Then
            ' Reports the currently selected host system to the interface elements
            If (m_btnApply.Enabled = True) Then
                m_btnApply.Enabled = False
            End If
        Else
            If (m_btnApply.Enabled = False) Then
                m_btnApply.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills one input's column. The Tag gives the column index, and the dialog title is that
    ''' input's label text.
    ''' </summary>
    Private Sub m_tInLbl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tLbl As Label = CType(sender, Label)
        Dim bInLbl As Byte = Convert.ToByte(tLbl.Tag)
        Dim nOutPriority As Byte
        Dim sOutPriority As String
        Dim tPriorityDlg As New Priority((Translations.m_sIn_i_Txt.Replace("%sInIndex%", (bInLbl + 1).ToString)), m_tLanguage)


        nOutPriority = 0
        tPriorityDlg.ShowDialog()

        ' When GetPriorityValue returns True, its value goes into every cell of the column,
        ' disabled rows included. Only the combo texts change until Apply is pressed.
        If tPriorityDlg.GetPriorityValue(nOutPriority) Then
            sOutPriority = nOutPriority.ToString

            For bLoop As Byte = 0 To CByte(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
                m_tCmb(bLoop, bInLbl).Text = sOutPriority
            Next bLoop
        End If
    End Sub

    ''' <summary>
    ''' Fills one output's row the same way: the chosen value goes into every cell of that row,
    ''' across all inputs.
    ''' </summary>
    Private Sub m_tOutLbl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tLbl As Label = CType(sender, Label)
        Dim bOutLbl As Byte = Convert.ToByte(tLbl.Tag)
        Dim nOutPriority As Byte
        Dim sOutPriority As String
        Dim tPriorityDlg As New Priority((Translations.m_sOut_i_Txt.Replace("%sOutIndex%", (bOutLbl + 1).ToString)), m_tLanguage)


        nOutPriority = 0
        tPriorityDlg.ShowDialog()

        If tPriorityDlg.GetPriorityValue(nOutPriority) Then
            sOutPriority = nOutPriority.ToString

            For bLoop As Byte = 0 To CByte(XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
                m_tCmb(bOutLbl, bLoop).Text = sOutPriority
            Next bLoop
        End If
    End Sub

    ''' <summary>
    ''' Discards unapplied grid edits by reloading values from Main.CurrMatrixParams. While
    ''' connected, nothing happens if an action is already running.
    ''' </summary>
    Private Sub m_btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Main.g_bConnected = False Then
            UpdCtrls()
            Return
        End If

        If Main.g_bActionInProgr = True Then Exit Sub

        '' Update controls
        UpdCtrls()
    End Sub

    ''' <summary>
    ''' Offline, combo values are stored straight into the parameters. Online, each changed input is
    ''' sent to the device in one call for all its outputs, and the parameters are updated only when
    ''' that call succeeds.
    ''' </summary>
    Private Sub m_btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim bValues() As Byte
        Dim bStates() As Byte
        Dim bLoop As Byte
        Dim bLoop2 As Byte
        Dim bLoop3 As Byte
        Dim bUpdateFlag As Boolean
        Dim bFailureFlag As Boolean = False

        If Main.g_bConnected = False Then
            ' Offline path: every enabled cell's text is parsed as a Byte into the stored
            ' priorities. UpdCtrls then shows the result, including the fallback for values above
            ' 15.
            For bLoop = 0 To CByte(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
                If Not Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(bLoop) Then Continue For

                For bLoop2 = 0 To CByte(XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
                    If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(bLoop2) Then Continue For

                    ' Update params
                    Main.CurrMatrixParams.m_tPriorities(bLoop, bLoop2).m_nValue = Convert.ToByte(m_tCmb(bLoop, bLoop2).Text)

                Next bLoop2
            Next bLoop

            ' Update controls
            UpdCtrls()

        Else
            ' The shared busy flag keeps a second apply, or a reset, from starting while this one
            ' is still sending.
            If Main.g_bActionInProgr = True Then Exit Sub

            'Warns the thread to stop polling in order to prevent useless management
            StopPolling()

            Main.g_bActionInProgr = True

            ' One value and one state buffer per output, reused for each input in turn and sent as
            ' a whole row.
            ReDim bValues(-1 + CInt(XX3XXX_NB_MAX_AUDIO_OUTPUTS))
            ReDim bStates(-1 + CInt(XX3XXX_NB_MAX_AUDIO_OUTPUTS))
            For bLoop = 0 To CByte(XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
                If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(bLoop) Then Continue For

                bUpdateFlag = False

                For bLoop2 = 0 To CByte(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
                    ' Disabled outputs are sent as value 0 and never mark the input as changed.
                    If Not Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(bLoop2) Then
                        bValues(bLoop2) = 0
                        Continue For
                    End If

                    bValues(bLoop2) = Convert.ToByte(m_tCmb(bLoop2, bLoop).Text)
                    ' States are not edited on this tab: the stored state for each pair is sent
                    ' back unchanged, so Apply changes only values.
                    bStates(bLoop2) = Convert.ToByte(Main.CurrMatrixParams.m_tPriorities(bLoop2, bLoop).m_bState)

                    ' Any enabled output whose combo differs from the stored value marks the input
                    ' for sending. Example: input index 2 showing 5 where 4 is stored sends that
                    ' input's whole row.
                    If bValues(bLoop2) <> Main.CurrMatrixParams.m_tPriorities(bLoop2, bLoop).m_nValue Then bUpdateFlag = True
                Next bLoop2

                If bUpdateFlag = True Then
                    ' Use Api function
                    If SetInPriorities(bLoop, bValues(0), bStates(0)) Then
                        For bLoop3 = 0 To CByte((XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1))
                            Main.CurrMatrixParams.m_tPriorities(bLoop3, bLoop).m_nValue = bValues(bLoop3)
                        Next bLoop3
                    Else
                        ' A failure leaves that input's stored values unchanged and only raises
                        ' the flag; the loop goes on with the next input.
                        bFailureFlag = True
                    End If

                End If
            Next bLoop

            ' The busy flag is released before the grid refresh and the polling restart. After a
            ' failure, UpdCtrls puts the failed input's combos back to their stored values.
            Main.g_bActionInProgr = False

            ' Update controls
            If bFailureFlag Then UpdCtrls()

            'Warns the thread that polling process can go to work again
            StartPolling()

        End If
    End Sub

    Private Sub m_tInOutLbl_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Changes the cursor on the whole main form, not on the label, while the pointer is over a
        ' row or column label.
        Main.Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' Restores the main form's default cursor when the pointer leaves the label.
    ''' </summary>
    Private Sub m_tInOutLbl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Main.Cursor = Cursors.Default
    End Sub
End Class
