Imports Common
Imports Common.XX3XXXDefs
Imports System.Text


Partial Public Class CTabRouting
    Inherits CTabPolling


#Region "  CTabRouting Types declarations  "


    ''' <summary>
    ''' Stored in each LED image's Tag and compared by SetLedType. X_GREEN is the crossed LED shown
    ''' for a patched route whose priority state is off.
    ''' </summary>
    Private Enum LED_TYPE_T As Byte
        LED_TYPE_EMPTY = 0
        LED_TYPE_GREEN
        LED_TYPE_X_GREEN
        LED_TYPE_GREY
        LED_TYPE_YELLOW
        LED_TYPE_RED
    End Enum

    Private Enum GPI_STATE_T As Byte
        GPI_STATE_OFF = 0
        GPI_STATE_ON
    End Enum

    Private Enum GPO_STATE_T As Byte
        GPO_STATE_OFF = 0
        GPO_STATE_ON
        GPO_STATE_SLOW_FLASH
        GPO_STATE_FAST_FLASH
    End Enum


#End Region

#Region "  CTabRouting Ctrls declarations  "

    ' Inputs captions declarations
    Private m_tInsLbl As Label
    ''' <summary>
    ''' Sized to the highest number of inputs. The configured count only enables or disables these
    ''' controls.
    ''' </summary>
    Private m_tInLbl(XX3XXX_NB_MAX_AUDIO_INPUTS - 1) As Label
    Private m_tInNameLbl(XX3XXX_NB_MAX_AUDIO_INPUTS - 1) As Label

    ' Outputs captions declarations
    Private m_tOutsLbl As Label
    ''' <summary>
    ''' Sized to the highest number of outputs, on the same rule as the inputs.
    ''' </summary>
    Private m_tOutLbl(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1) As Label
    Private m_tOutNameLbl(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1) As Label

    ' Occupations LED declarations
    Private m_pbOccupLed(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1, XX3XXX_NB_MAX_AUDIO_INPUTS - 1) As PictureBox

    ' GPIs captions declarations
    Private m_tGPIStatesLbl As Label
    Private m_tGPILbl(XX3XXX_NB_MAX_GPIS - 1) As Label
    Private m_tGPIStatesLed(XX3XXX_NB_MAX_GPIS - 1) As PictureBox

    ' GPOs captions declarations
    Private m_tGPOStatesLbl As Label
    Private m_tGPOLbl(XX3XXX_NB_MAX_GPOS - 1) As Label
    Private m_tGPOStatesLed(XX3XXX_NB_MAX_GPOS - 1) As PictureBox

    ' Occupations priorities captions declarations
    Private m_tOccupsPriosLbl As Label
    Private m_tOccupPrioLbl(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1) As Label

    ' Global tooltip declarations
    Private m_ttGlobal As New ToolTip

#End Region

#Region "  CTabRouting Internal vars declarations  "

    ' *** Occupations variables ***

    Private m_tabCurrOutOccup(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1) As Byte
    ''' <summary>
    ''' The LED grid and caption state last drawn on screen, per output. Occupation is a 1-based
    ''' input number, or 0 for none; a priority of 0 shows as "-". The update subs compare these
    ''' with the latest values and redraw only what differs.
    ''' </summary>
    Private m_tabCurrOutOccupPrio(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1) As Byte

    ' *** GPIs variables ***

    Private m_tPrevGPIStates(XX3XXX_NB_MAX_GPIS - 1) As Byte
    Private m_tCurrGPIStates(XX3XXX_NB_MAX_GPIS - 1) As Byte

    ' *** GPOs variables ***

    Private m_tPrevGPOStates(XX3XXX_NB_MAX_GPOS - 1) As Byte
    Private m_tCurrGPOStates(XX3XXX_NB_MAX_GPOS - 1) As Byte

    ' *** Other internal variables ***

    Private m_tPrevSrcType(XX3XXX_NB_MAX_AUDIO_INPUTS - 1) As XX3XXXDefs.SOURCE_TYPE_T

    ' *** Outputs occupations ***

    Private m_tabOutOccup(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1) As Byte
    ''' <summary>
    ''' The latest occupation and priority per output, using the same encoding as the drawn copies
    ''' above. An occupation must stay in 0..input count, because it is used as value - 1 to index
    ''' the LED grid.
    ''' </summary>
    Private m_tabOutOccupPrio(XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1) As Byte

#End Region

#Region "  CTabRouting constructor/initialisation  "

    '++
    'Public Sub New(...)
    '--
    'Description: Class constructor.

    Public Sub New(ByVal p_tLanguage As GlobalDefs.LANGUAGE_T)

        ' Inits tab module index
        Initialize(Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_ROUTING, p_tLanguage)

        ' Adds events handler for the polling timer
        AddHandler PollingTimer.Tick, AddressOf OnPollingTimerElapsed

        ' Inits occupations variables

        For nCpt As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1
            m_tabCurrOutOccup(nCpt) = 0
            m_tabOutOccup(nCpt) = 0
            m_tabCurrOutOccupPrio(nCpt) = 0
            m_tabOutOccupPrio(nCpt) = 0
        Next

        ' *** Inits internal variables ***

        ' inits GPIs variables
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPIS - 1)
            m_tPrevGPIStates(nCpt) = 0
            m_tCurrGPIStates(nCpt) = 0
        Next

        ' inits GPOs variables
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPOS - 1)
            m_tPrevGPOStates(nCpt) = 0
            m_tCurrGPOStates(nCpt) = 0
        Next

        ' Seeds the previous source type per input. On the first pass of
        ' UpdCtrlsOutsOccupsSourcesTypes, only inputs whose reported type differs from this seed
        ' get their LEDs redrawn.
        m_tPrevSrcType(0) = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_PERSISTENT_MUSIC
        m_tPrevSrcType(1) = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_PERSISTENT_MUSIC
        m_tPrevSrcType(2) = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_REMOTE_CONTROL_SPEECH
        m_tPrevSrcType(3) = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_PERSISTENT_MUSIC
        m_tPrevSrcType(4) = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_PERSISTENT_MUSIC
        m_tPrevSrcType(5) = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_PERSISTENT_MUSIC
        m_tPrevSrcType(6) = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_REMOTE_CONTROL_SPEECH
        m_tPrevSrcType(7) = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_REMOTE_CONTROL_MUSIC

    End Sub

    '++
    'Public Sub InitCtrls()
    '--
    'Description: Inits controls.

    Public Sub InitCtrls()

        Dim nLblLeft As Integer = 0
        Dim nLblTop As Integer = 0

        ' INs sizes
        Dim nInsCapHeight, nInsCapWidth, nInsCapRowHeight, nInsCapColWidth, nInsCapLeftOffset As Integer
        Dim nInLblHeight, nInLblWidth, nInLblLeftOffset, nInsRowHeight, nInsColsWidth As Integer
        Dim nInNameLblHeight, nInNameLblWidth, nInNameLblLeftOffset, nInNamesRowHeight As Integer
        ' OUTs sizes
        Dim nOutsCapHeight, nOutsCapWidth, nOutsCapRowHeight, nOutsCapColWidth, nOutsCapTopOffset As Integer
        Dim nOutLblHeight, nOutLblWidth, nOutLblTopOffset, nOutsColWidth, nOutsRowsHeight As Integer
        Dim nOutNameLblHeight, nOutNameLblWidth, nOutNameLblTopOffset, nOutNamesColWidth As Integer
        ' Occupation LEDs sizes
        Dim nOccupLedHeight, nOccupLedWidth, nOccupLedLeftOffset, nOccupLedTopOffset As Integer
        Dim nMaxRowHeight, nMaxColWidth, nSoloRowHeight, nSoloColWidth As Integer
        ' GPIs sizes
        Dim nGPIStatesCapHeight, nGPIStatesCapWidth, nGPIStatesCapTopOffset As Integer
        Dim nGPILblHeight, nGPILblWidth, nGPILblLeftOffset As Integer
        Dim nGPILedHeight, nGPILedWidth, nGPILedLeftOffset As Integer
        ' GPOs sizes
        Dim nGPOStatesCapHeight, nGPOStatesCapWidth As Integer
        Dim nGPOLblHeight, nGPOLblWidth, nGPOLblTopOffset As Integer
        Dim nGPOLedHeight, nGPOLedWidth, nGPOLedTopOffset As Integer
        ' Priorities sizes
        Dim nOccupsPriosCapHeight, nOccupsPriosCapWidth, nOccupsPriosCapLeftOffset, nOccupsPriosCapTopOffset As Integer
        Dim nOccupPrioHeight, nOccupPrioWidth, nOccupPrioLeftOffset, nOccupPrioTopOffset As Integer
        Dim nMaxPrioWidth, nPriosColWidth As Integer

        ' Inits global variables
        m_ttGlobal.IsBalloon = True
        ' Balloon style with a fixed title applies to every tooltip set through m_ttGlobal.
        m_ttGlobal.ToolTipTitle = Translations.m_sInfoTxt

        ' --- INs ---

        ' Inits the matrix inputs label
        m_tInsLbl = New Label
        m_tInsLbl.AutoSize = False
        m_tInsLbl.FlatStyle = FlatStyle.System
        m_tInsLbl.TextAlign = ContentAlignment.MiddleCenter
        m_tInsLbl.BorderStyle = BorderStyle.None
        m_tInsLbl.Text = Translations.m_sInsTxt

        ' Inits the matrix inputs table
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
            m_tInLbl(nCpt) = New Label
            m_tInLbl(nCpt).AutoSize = False
            m_tInLbl(nCpt).FlatStyle = FlatStyle.System
            m_tInLbl(nCpt).TextAlign = ContentAlignment.MiddleCenter
            m_tInLbl(nCpt).BorderStyle = BorderStyle.None
            ' The IN number is 1-based on screen, while array indexes are 0-based.
            m_tInLbl(nCpt).Text = Translations.m_sIn_i_Txt.Replace("%sInIndex%", (nCpt + 1).ToString)
        Next
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
            m_tInNameLbl(nCpt) = New Label
            m_tInNameLbl(nCpt).AutoSize = False
            m_tInNameLbl(nCpt).FlatStyle = FlatStyle.System
            m_tInNameLbl(nCpt).TextAlign = ContentAlignment.MiddleCenter
            m_tInNameLbl(nCpt).BorderStyle = BorderStyle.None
            m_tInNameLbl(nCpt).ForeColor = GlobalConsts.GLOBAL_DEF_NAME_COLOR
            m_tInNameLbl(nCpt).Font = New Drawing.Font(GlobalConsts.GLOBAL_DEF_FONT, FontStyle.Regular)
        Next

        ' --- OUTs ---

        ' Inits the matrix outputs label
        m_tOutsLbl = New Label
        m_tOutsLbl.AutoSize = False
        m_tOutsLbl.FlatStyle = FlatStyle.System
        m_tOutsLbl.TextAlign = ContentAlignment.MiddleCenter
        m_tOutsLbl.BorderStyle = BorderStyle.None
        ' Each space becomes a line break so the caption stacks vertically. It is measured after
        ' the replace, so its height counts every line.
        m_tOutsLbl.Text = Translations.m_sOutsTxt.Replace(" ", vbCrLf)

        ' Inits the matrix outputs table
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
            m_tOutLbl(nCpt) = New Label
            m_tOutLbl(nCpt).AutoSize = False
            m_tOutLbl(nCpt).FlatStyle = FlatStyle.System
            m_tOutLbl(nCpt).TextAlign = ContentAlignment.MiddleCenter
            m_tOutLbl(nCpt).BorderStyle = BorderStyle.None
            m_tOutLbl(nCpt).Text = Translations.m_sOut_i_Txt.Replace("%sOutIndex%", (nCpt + 1).ToString)
        Next
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
            m_tOutNameLbl(nCpt) = New Label
            m_tOutNameLbl(nCpt).AutoSize = False
            m_tOutNameLbl(nCpt).FlatStyle = FlatStyle.System
            m_tOutNameLbl(nCpt).TextAlign = ContentAlignment.MiddleCenter
            m_tOutNameLbl(nCpt).BorderStyle = BorderStyle.None
            m_tOutNameLbl(nCpt).ForeColor = GlobalConsts.GLOBAL_DEF_NAME_COLOR
            m_tOutNameLbl(nCpt).Font = New Drawing.Font(GlobalConsts.GLOBAL_DEF_FONT, FontStyle.Regular)
        Next

        ' --- OCCUPATION LEDs ---
        For nOutCol As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
            For nInRow As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)

                ' Inits the states LED
                m_pbOccupLed(nInRow, nOutCol) = New PictureBox
                m_pbOccupLed(nInRow, nOutCol).AutoSize = False
                ' The LED must have an image before the next line sizes the PictureBox to it.
                InitOccupLedType(m_pbOccupLed(nInRow, nOutCol))
                m_pbOccupLed(nInRow, nOutCol).Size = m_pbOccupLed(nInRow, nOutCol).Image.Size
                ' The tag is "out,in", matching the m_pbOccupLed(out, in) index order. The click
                ' and mouse-enter handlers split it in that order, so both sides must change
                ' together. The loop variable names do not follow this order; the index positions
                ' are what count.
                m_pbOccupLed(nInRow, nOutCol).Tag = nInRow.ToString & "," & nOutCol.ToString
                ' Adds a specific click handler for each Occupation LED
                AddHandler m_pbOccupLed(nInRow, nOutCol).Click, AddressOf m_pbOccupLed_Click
                ' Adds mouse cursor handlers for each Occupation LED
                AddHandler m_pbOccupLed(nInRow, nOutCol).MouseEnter, AddressOf m_pbOccupLed_MouseEnter
                AddHandler m_pbOccupLed(nInRow, nOutCol).MouseLeave, AddressOf m_pbOccupLed_MouseLeave
            Next nInRow
        Next nOutCol

        ' --- GPIOs ---

        ' Inits the GPIs states label
        m_tGPIStatesLbl = New Label
        m_tGPIStatesLbl.AutoSize = False
        m_tGPIStatesLbl.FlatStyle = FlatStyle.System
        m_tGPIStatesLbl.TextAlign = ContentAlignment.MiddleCenter
        m_tGPIStatesLbl.BorderStyle = BorderStyle.None
        m_tGPIStatesLbl.Text = Translations.m_sGPIsStatesTxt

        ' Inits the GPI labels
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPIS - 1)
            m_tGPILbl(nCpt) = New Label
            m_tGPILbl(nCpt).AutoSize = False
            m_tGPILbl(nCpt).FlatStyle = FlatStyle.System
            m_tGPILbl(nCpt).TextAlign = ContentAlignment.MiddleCenter
            m_tGPILbl(nCpt).BorderStyle = BorderStyle.None
            m_tGPILbl(nCpt).Text = Translations.m_sGPITxt.Replace("%sGPIIndex%", (nCpt + 1).ToString)
        Next

        ' Inits the GPI states LEDs
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPIS - 1)
            m_tGPIStatesLed(nCpt) = New PictureBox
            m_tGPIStatesLed(nCpt).AutoSize = False
            ' Contact LEDs start grey, the look for the off state.
            InitGPXLedType(m_tGPIStatesLed(nCpt))
            m_tGPIStatesLed(nCpt).Size = m_tGPIStatesLed(nCpt).Image.Size
        Next

        ' Inits the GPOs states label
        m_tGPOStatesLbl = New Label
        m_tGPOStatesLbl.AutoSize = False
        m_tGPOStatesLbl.FlatStyle = FlatStyle.System
        m_tGPOStatesLbl.TextAlign = ContentAlignment.MiddleCenter
        m_tGPOStatesLbl.BorderStyle = BorderStyle.None
        m_tGPOStatesLbl.Text = Translations.m_sGPOsStatesTxt

        ' Inits the GPO labels
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPOS - 1)
            m_tGPOLbl(nCpt) = New Label
            m_tGPOLbl(nCpt).AutoSize = False
            m_tGPOLbl(nCpt).FlatStyle = FlatStyle.System
            m_tGPOLbl(nCpt).TextAlign = ContentAlignment.MiddleCenter
            m_tGPOLbl(nCpt).BorderStyle = BorderStyle.None
            m_tGPOLbl(nCpt).Text = Translations.m_sGPOTxt.Replace("%sGPOIndex%", (nCpt + 1).ToString)
        Next

        ' Inits the GPO states LEDs
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPOS - 1)
            m_tGPOStatesLed(nCpt) = New PictureBox
            m_tGPOStatesLed(nCpt).AutoSize = False
            InitGPXLedType(m_tGPOStatesLed(nCpt))
            m_tGPOStatesLed(nCpt).Size = m_tGPOStatesLed(nCpt).Image.Size
        Next

        ' --- OCCUPATION PRIORITIES ---

        ' Inits the occupation priorities caption
        m_tOccupsPriosLbl = New Label
        m_tOccupsPriosLbl.AutoSize = False
        m_tOccupsPriosLbl.FlatStyle = FlatStyle.System
        m_tOccupsPriosLbl.TextAlign = ContentAlignment.MiddleCenter
        m_tOccupsPriosLbl.BorderStyle = BorderStyle.None
        m_tOccupsPriosLbl.Text = Translations.m_sExternPriosTxt.Replace(" ", vbCrLf)

        ' Inits labels
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
            m_tOccupPrioLbl(nCpt) = New Label
            m_tOccupPrioLbl(nCpt).AutoSize = False
            m_tOccupPrioLbl(nCpt).FlatStyle = FlatStyle.System
            m_tOccupPrioLbl(nCpt).TextAlign = ContentAlignment.MiddleCenter
            m_tOccupPrioLbl(nCpt).BorderStyle = BorderStyle.None
            m_tOccupPrioLbl(nCpt).ForeColor = Color.MediumSeaGreen
            ' Priority values use a bold font 2 points larger than the default; the width measured
            ' for them uses this same font.
            m_tOccupPrioLbl(nCpt).Font = New Font(GlobalConsts.GLOBAL_DEF_FONT.FontFamily, GlobalConsts.GLOBAL_DEF_FONT.Size + 2, FontStyle.Bold)
            ' "-" stands for no priority until the first update.
            m_tOccupPrioLbl(nCpt).Text = "-"
        Next

        ' ---------------------------------------------
        ' - Inits the sizes & locations of all labels -
        ' ---------------------------------------------

        Dim tSizeF As New SizeF

        ' = Inits the ctrls sizes =

        ' Inits the INs caption size
        tSizeF = Main.g_tGraphics.MeasureString(m_tInsLbl.Text, GlobalConsts.GLOBAL_DEF_FONT)
        ' Each measured text gets 2 extra pixels so it does not touch the label edge. AutoSize is
        ' off, so this size is final.
        nInsCapHeight = Fix(tSizeF.Height) + 2
        nInsCapWidth = Fix(tSizeF.Width) + 2
        ' Inits the IN labels size
        tSizeF = Main.g_tGraphics.MeasureString(Translations.m_sIn_i_Txt.Replace("%sInIndex%", XX3XXX_NB_MAX_AUDIO_INPUTS.ToString), GlobalConsts.GLOBAL_DEF_FONT)
        nInLblHeight = Fix(tSizeF.Height) + 2
        nInLblWidth = Fix(tSizeF.Width) + 2
        ' Inits the IN names labels size
        tSizeF = GlobalConsts.GLOBAL_DEF_NAME_LBL_SIZE
        nInNameLblHeight = Fix(tSizeF.Height) + 2
        nInNameLblWidth = Fix(tSizeF.Width) + 2

        ' Inits the OUTs caption size
        tSizeF = Main.g_tGraphics.MeasureString(m_tOutsLbl.Text, GlobalConsts.GLOBAL_DEF_FONT)
        nOutsCapHeight = Fix(tSizeF.Height) + 2
        nOutsCapWidth = Fix(tSizeF.Width) + 2
        ' Inits the OUT labels size
        tSizeF = Main.g_tGraphics.MeasureString(Translations.m_sOut_i_Txt.Replace("%sOutIndex%", XX3XXX_NB_MAX_AUDIO_OUTPUTS.ToString), GlobalConsts.GLOBAL_DEF_FONT)
        nOutLblHeight = Fix(tSizeF.Height) + 2
        nOutLblWidth = Fix(tSizeF.Width) + 2
        ' Inits the OUT names labels size
        tSizeF = GlobalConsts.GLOBAL_DEF_NAME_LBL_SIZE
        nOutNameLblHeight = Fix(tSizeF.Height) + 2
        nOutNameLblWidth = Fix(tSizeF.Width) + 2

        ' Inits the occupation LEDs size
        tSizeF = m_pbOccupLed(0, 0).Size
        nOccupLedHeight = tSizeF.Height
        nOccupLedWidth = tSizeF.Width

        ' Inits the GPIs states caption size
        tSizeF = Main.g_tGraphics.MeasureString(m_tGPIStatesLbl.Text, GlobalConsts.GLOBAL_DEF_FONT)
        nGPIStatesCapHeight = Fix(tSizeF.Height) + 2
        nGPIStatesCapWidth = Fix(tSizeF.Width) + 2
        ' Inits the GPI labels size
        tSizeF = Main.g_tGraphics.MeasureString(m_tGPILbl(XX3XXX_NB_MAX_GPIS - 1).Text, GlobalConsts.GLOBAL_DEF_FONT)
        nGPILblHeight = Fix(tSizeF.Height) + 2
        nGPILblWidth = Fix(tSizeF.Width) + 2
        ' Inits the GPI states LEDs size
        tSizeF = m_tGPIStatesLed(0).Size
        nGPILedHeight = tSizeF.Height
        nGPILedWidth = tSizeF.Width

        ' Inits the GPOs states caption size
        tSizeF = Main.g_tGraphics.MeasureString(m_tGPOStatesLbl.Text, GlobalConsts.GLOBAL_DEF_FONT)
        nGPOStatesCapHeight = Fix(tSizeF.Height) + 2
        nGPOStatesCapWidth = Fix(tSizeF.Width) + 2
        ' Inits the GPO labels size
        tSizeF = Main.g_tGraphics.MeasureString(m_tGPOLbl(XX3XXX_NB_MAX_GPOS - 1).Text, GlobalConsts.GLOBAL_DEF_FONT)
        nGPOLblHeight = Fix(tSizeF.Height) + 2
        nGPOLblWidth = Fix(tSizeF.Width) + 2
        ' Inits the GPO states LEDs size
        tSizeF = m_tGPOStatesLed(0).Size
        nGPOLedHeight = tSizeF.Height
        nGPOLedWidth = tSizeF.Width

        ' Inits the priorities captions size
        nOccupsPriosCapHeight = 0
        nOccupsPriosCapWidth = 0
        nOccupPrioHeight = 0
        nOccupPrioWidth = 0
        tSizeF = Main.g_tGraphics.MeasureString(m_tOccupsPriosLbl.Text, GlobalConsts.GLOBAL_DEF_FONT)
        nOccupsPriosCapHeight = Fix(tSizeF.Height) + 2
        nOccupsPriosCapWidth = Fix(tSizeF.Width) + 2
        ' Measures the widest priority value
        tSizeF = Main.g_tGraphics.MeasureString(CByte(15).ToString, m_tOccupPrioLbl(0).Font)
        nOccupPrioHeight = Fix(tSizeF.Height) + 2
        nOccupPrioWidth = Fix(tSizeF.Width) + 2

        ' --- Computes the general sizes ---
        ' Computes the grid rows heights
        nMaxRowHeight = Math.Max(nOutLblHeight, nOutNameLblHeight)
        nMaxRowHeight = Math.Max(nMaxRowHeight, nOccupLedHeight)
        nMaxRowHeight = Math.Max(nMaxRowHeight, nGPOLblHeight)
        nMaxRowHeight = Math.Max(nMaxRowHeight, nGPOLedHeight)
        nMaxRowHeight = Math.Max(nMaxRowHeight, nOccupPrioHeight)
        ' Every grid row gets the tallest element plus a 10 px gap. For example, items of 14, 16
        ' and 13 px give rows of 26 px.
        nSoloRowHeight = nMaxRowHeight + 10
        ' Computes the grid columns widths
        nMaxColWidth = Math.Max(nInLblWidth, nInNameLblWidth)
        nMaxColWidth = Math.Max(nMaxColWidth, nOccupLedWidth)
        nMaxColWidth = Math.Max(nMaxColWidth, nGPILblWidth)
        nMaxColWidth = Math.Max(nMaxColWidth, nGPILedWidth)
        ' Every grid column gets the widest element plus a 10 px gap. For example, a widest item
        ' of 30 px gives 40 px columns.
        nSoloColWidth = nMaxColWidth + 10

        ' Computes the others rows & cols sizes
        nInsCapRowHeight = nInsCapHeight + 10
        ' The trailing gap is dropped from the last column. For example, 8 inputs with 40 px
        ' columns give 8 * 40 - 10 = 310 px.
        nInsColsWidth = (XX3XXX_NB_MAX_AUDIO_INPUTS * nSoloColWidth) - 10
        nInsCapColWidth = nInsColsWidth + 10
        nInsRowHeight = nInLblHeight + 5
        nInNamesRowHeight = nInNameLblHeight + 5
        nOutsRowsHeight = (XX3XXX_NB_MAX_AUDIO_OUTPUTS * nSoloRowHeight) - 10
        nOutsCapRowHeight = nOutsRowsHeight + 10
        nOutsCapColWidth = nOutsCapWidth + 10
        nOutsColWidth = nOutLblWidth + 5
        nOutNamesColWidth = nOutNameLblWidth + 5
        nPriosColWidth = 0
        ' The priorities column fits the wider of its caption and its values, plus a 10 px gap.
        nMaxPrioWidth = Math.Max(nOccupsPriosCapWidth, nOccupPrioWidth)
        nPriosColWidth = nMaxPrioWidth + 10

        ' Computes the centering offsets
        nInsCapLeftOffset = 0
        ' Centering offsets use integer division and stay 0 when the item is not smaller than its
        ' slot. For example, a 22 px label in a 30 px column gets (30 - 22) \ 2 = 4.
        If nInsCapWidth < nInsColsWidth Then
            nInsCapLeftOffset = (nInsColsWidth - nInsCapWidth) \ 2
        End If
        nInLblLeftOffset = 0
        If nInLblWidth < nMaxColWidth Then
            nInLblLeftOffset = (nMaxColWidth - nInLblWidth) \ 2
        End If
        nInNameLblLeftOffset = 0
        If nInNameLblWidth < nMaxColWidth Then
            nInNameLblLeftOffset = (nMaxColWidth - nInNameLblWidth) \ 2
        End If
        nOutsCapTopOffset = 0
        If nOutsCapHeight < nOutsRowsHeight Then
            nOutsCapTopOffset = (nOutsRowsHeight - nOutsCapHeight) \ 2
        End If
        nOutLblTopOffset = 0
        If nOutLblHeight < nMaxRowHeight Then
            nOutLblTopOffset = (nMaxRowHeight - nOutLblHeight) \ 2
        End If
        nOutNameLblTopOffset = 0
        If nOutNameLblHeight < nMaxRowHeight Then
            nOutNameLblTopOffset = (nMaxRowHeight - nOutNameLblHeight) \ 2
        End If
        nOccupLedLeftOffset = 0
        nOccupLedTopOffset = 0
        If nOccupLedHeight < nMaxRowHeight Then
            nOccupLedTopOffset = (nMaxRowHeight - nOccupLedHeight) \ 2
        End If
        If nOccupLedWidth < nMaxColWidth Then
            nOccupLedLeftOffset = (nMaxColWidth - nOccupLedWidth) \ 2
        End If
        nGPIStatesCapTopOffset = 0
        If nGPIStatesCapHeight < (nGPILblHeight + nGPILedHeight) Then
            nGPIStatesCapTopOffset = (nGPILblHeight + nGPILedHeight - nGPIStatesCapHeight) \ 2
        End If
        nGPILblLeftOffset = 0
        If nGPILblWidth < nMaxColWidth Then
            nGPILblLeftOffset = (nMaxColWidth - nGPILblWidth) \ 2
        End If
        nGPILedLeftOffset = 0
        If nGPILedWidth < nMaxColWidth Then
            nGPILedLeftOffset = (nMaxColWidth - nGPILedWidth) \ 2
        End If
        nGPOLblTopOffset = 0
        If nGPOLblHeight < nMaxRowHeight Then
            nGPOLblTopOffset = (nMaxRowHeight - nGPOLblHeight) \ 2
        End If
        nGPOLedTopOffset = 0
        If nGPOLedHeight < nMaxRowHeight Then
            nGPOLedTopOffset = (nMaxRowHeight - nGPOLedHeight) \ 2
        End If
        nOccupPrioLeftOffset = 0
        nOccupPrioTopOffset = 0
        nOccupsPriosCapLeftOffset = 0
        nOccupsPriosCapTopOffset = 0
        If nOccupPrioWidth < nOccupsPriosCapWidth Then
            nOccupPrioLeftOffset = (nOccupsPriosCapWidth - nOccupPrioWidth) \ 2
        End If
        If nOccupPrioHeight < nMaxRowHeight Then
            nOccupPrioTopOffset = (nMaxRowHeight - nOccupPrioHeight) \ 2
        End If

        ' = Places the ctrls =

        ' INs caption
        m_tInsLbl.Size = New Drawing.Size(nInsCapWidth, nInsCapHeight)
        ' The grid's left edge is the left margin, the caption, OUT and OUT-name columns, and a 5
        ' px gap. The IN caption is centred over the grid columns.
        m_tInsLbl.Location = New Drawing.Point(5 + nOutsCapColWidth + nOutsColWidth + nOutNamesColWidth + nInsCapLeftOffset + 5, 10)
        Main.tabRouting.Controls.Add(m_tInsLbl)

        ' IN labels
        nLblLeft = 5 + nOutsCapColWidth + nOutsColWidth + nOutNamesColWidth + 5 + nInLblLeftOffset
        ' Each IN label moves right by one grid column, so it stays above its LED column.
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
            m_tInLbl(nCpt).Size = New Drawing.Size(nInLblWidth, nInLblHeight)
            m_tInLbl(nCpt).Location = New Drawing.Point(nLblLeft, 5 + nInsCapRowHeight + 5)
            Main.tabRouting.Controls.Add(m_tInLbl(nCpt))
            nLblLeft += nSoloColWidth
        Next

        ' IN names labels
        nLblLeft = 5 + nOutsCapColWidth + nOutsColWidth + nOutNamesColWidth + 5 + nInNameLblLeftOffset
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
            m_tInNameLbl(nCpt).Size = New Drawing.Size(nInNameLblWidth, nInNameLblHeight)
            m_tInNameLbl(nCpt).Location = New Drawing.Point(nLblLeft, 5 + nInsCapRowHeight + nInsRowHeight + 5)
            Main.tabRouting.Controls.Add(m_tInNameLbl(nCpt))
            nLblLeft += nSoloColWidth
        Next

        ' OUTs caption
        m_tOutsLbl.Size = New Drawing.Size(nOutsCapWidth, nOutsCapHeight)
        ' The OUTs caption is centred vertically against the whole block of output rows.
        m_tOutsLbl.Location = New Drawing.Point(10, 5 + nInsCapRowHeight + nInsRowHeight + nInNamesRowHeight + nOutsCapTopOffset + 5)
        Main.tabRouting.Controls.Add(m_tOutsLbl)

        ' OUT labels
        nLblTop = 5 + nInsCapRowHeight + nInsRowHeight + nInNamesRowHeight + 5 + nOutLblTopOffset
        ' The grid's top edge is the top margin, the IN caption and IN label rows, the IN name
        ' row, and a 5 px gap. Each OUT row moves down by one grid row.
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
            m_tOutLbl(nCpt).Size = New Drawing.Size(nOutLblWidth, nOutLblHeight)
            m_tOutLbl(nCpt).Location = New Drawing.Point(5 + nOutsCapColWidth + 5, nLblTop)
            Main.tabRouting.Controls.Add(m_tOutLbl(nCpt))
            nLblTop += nSoloRowHeight
        Next

        ' OUT names labels
        nLblTop = 5 + nInsCapRowHeight + nInsRowHeight + nInNamesRowHeight + 5 + nOutNameLblTopOffset
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
            m_tOutNameLbl(nCpt).Size = New Drawing.Size(nOutNameLblWidth, nOutNameLblHeight)
            m_tOutNameLbl(nCpt).Location = New Drawing.Point(5 + nOutsCapColWidth + nOutsColWidth + 5, nLblTop)
            Main.tabRouting.Controls.Add(m_tOutNameLbl(nCpt))
            nLblTop += nSoloRowHeight
        Next

        ' Occupation LEDs
        nLblTop = 5 + nInsCapRowHeight + nInsRowHeight + nInNamesRowHeight + 5 + nOccupLedTopOffset
        ' Rows are outputs and columns are inputs, matching the m_pbOccupLed(out, in) index order.
        For nOut As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
            nLblLeft = 5 + nOutsCapColWidth + nOutsColWidth + nOutNamesColWidth + 5 + nOccupLedLeftOffset
            For nIn As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
                m_pbOccupLed(nOut, nIn).Location = New Drawing.Point(nLblLeft, nLblTop)
                Main.tabRouting.Controls.Add(m_pbOccupLed(nOut, nIn))
                nLblLeft += nSoloColWidth
            Next nIn
            nLblTop += nSoloRowHeight
        Next nOut

        ' GPIs states caption
        nLblTop = 5 + nInsCapRowHeight + nInsRowHeight + nInNamesRowHeight + (XX3XXX_NB_MAX_AUDIO_OUTPUTS * nSoloRowHeight) + 10 + 5
        ' The GPI row sits one full grid height below the grid top, plus a 15 px gap.
        m_tGPIStatesLbl.Size = New Drawing.Size(nGPIStatesCapWidth, nGPIStatesCapHeight)
        ' The caption's right edge ends 10 px left of the grid, so the caption lines up with the
        ' GPI columns to its right.
        m_tGPIStatesLbl.Location = New Drawing.Point((5 + nOutsCapColWidth + nOutsColWidth + nOutNamesColWidth - 5) - m_tGPIStatesLbl.Size.Width, _
            nLblTop + nGPIStatesCapTopOffset)
        Main.tabRouting.Controls.Add(m_tGPIStatesLbl)

        ' GPI labels
        nLblLeft = 5 + nOutsCapColWidth + nOutsColWidth + nOutNamesColWidth + 5 + nGPILblLeftOffset
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPIS - 1)
            m_tGPILbl(nCpt).Size = New Drawing.Size(nGPILblWidth, nGPILblHeight)
            m_tGPILbl(nCpt).Location = New Drawing.Point(nLblLeft, nLblTop)
            Main.tabRouting.Controls.Add(m_tGPILbl(nCpt))
            nLblLeft += nSoloColWidth
        Next

        ' GPI states LEDs
        nLblLeft = 5 + nOutsCapColWidth + nOutsColWidth + nOutNamesColWidth + 5 + nGPILedLeftOffset
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPIS - 1)
            m_tGPIStatesLed(nCpt).Location = New Drawing.Point(nLblLeft, nLblTop + nGPILblHeight)
            Main.tabRouting.Controls.Add(m_tGPIStatesLed(nCpt))
            nLblLeft += nSoloColWidth
        Next

        ' Priorities caption
        nLblLeft = 5 + nOutsCapColWidth + nOutsColWidth + nOutNamesColWidth + (XX3XXX_NB_MAX_AUDIO_INPUTS * nSoloColWidth) + 10 + 5
        ' The priorities column starts just past the last grid column plus a 15 px gap. Its
        ' caption's bottom sits 5 px above the grid top.
        m_tOccupsPriosLbl.Size = New Drawing.Size(nOccupsPriosCapWidth, nOccupsPriosCapHeight)
        m_tOccupsPriosLbl.Location = New Drawing.Point(nLblLeft, _
            (5 + nInsCapRowHeight + nInsRowHeight + nInNamesRowHeight - 5) - m_tOccupsPriosLbl.Size.Height)
        Main.tabRouting.Controls.Add(m_tOccupsPriosLbl)

        ' Priorities labels
        nLblTop = 5 + nInsCapRowHeight + nInsRowHeight + nInNamesRowHeight + 5 + nOccupPrioTopOffset
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
            m_tOccupPrioLbl(nCpt).Size = New Drawing.Size(nOccupPrioWidth, nOccupPrioHeight)
            m_tOccupPrioLbl(nCpt).Location = New Drawing.Point(nLblLeft + nOccupPrioLeftOffset, nLblTop)
            Main.tabRouting.Controls.Add(m_tOccupPrioLbl(nCpt))
            nLblTop += nSoloRowHeight
        Next

        ' GPOs states caption
        nLblLeft = 5 + nOutsCapColWidth + nOutsColWidth + nOutNamesColWidth + (XX3XXX_NB_MAX_AUDIO_INPUTS * nSoloColWidth) + 10 + 5
        m_tGPOStatesLbl.Size = New Drawing.Size(nGPOStatesCapWidth, nGPOStatesCapHeight)
        ' The GPOs column sits one priorities-column width further right, and its caption is
        ' aligned like the priorities caption.
        m_tGPOStatesLbl.Location = New Drawing.Point(nLblLeft + nPriosColWidth, _
            (5 + nInsCapRowHeight + nInsRowHeight + nInNamesRowHeight - 5) - m_tGPOStatesLbl.Size.Height)
        Main.tabRouting.Controls.Add(m_tGPOStatesLbl)

        ' GPO labels
        nLblTop = 5 + nInsCapRowHeight + nInsRowHeight + nInNamesRowHeight + 5 + nGPOLblTopOffset
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPOS - 1)
            m_tGPOLbl(nCpt).Size = New Drawing.Size(nGPOLblWidth, nGPOLblHeight)
            m_tGPOLbl(nCpt).Location = New Drawing.Point(nLblLeft + nPriosColWidth, nLblTop)
            Main.tabRouting.Controls.Add(m_tGPOLbl(nCpt))
            nLblTop += nSoloRowHeight
        Next

        ' GPO states LEDs
        nLblTop = 5 + nInsCapRowHeight + nInsRowHeight + nInNamesRowHeight + 5 + nGPOLedTopOffset
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPOS - 1)
            ' Each GPO LED sits right after its label, on the same grid row.
            m_tGPOStatesLed(nCpt).Location = New Drawing.Point(nLblLeft + nPriosColWidth + nGPOLblWidth, nLblTop)
            Main.tabRouting.Controls.Add(m_tGPOStatesLed(nCpt))
            nLblTop += nSoloRowHeight
        Next

    End Sub

#End Region

#Region "  CTabRouting Internal updating functions  "


    ' *************************************************************************
    ' **    SYNC FUNCTIONS - These funcs update the Ctrls to fit the state definitions    **
    ' *************************************************************************

    '++
    ' Private Sub UpdCtrlsMatrixType(...)
    '--
    ' Description: Updates the diagram ctrls according to the given matrix type.

    Private Sub UpdCtrlsMatrixType(ByVal p_tMatrixType As GlobalDefs.MATRIX_TYPE_T)

        ' Inits the priorities occupations ctrls state
        InitOccupsPriosCtrlsState(p_tMatrixType)

    End Sub


    '++
    ' Private Sub UpdCtrls()
    '--
    ' Description: Updates controls according to current states loaded.

    Private Sub UpdCtrls()

        ' The reset block below runs only when the configured input or output count differs from
        ' the stored NbAudioIns/NbAudioOuts. Tooltips, in contrast, are rebuilt on every call.
        Dim bEnabled As Boolean
        Dim nInsNum As Integer
        Dim nFuncType As Byte
        Dim tOutSelectionType As SELECTION_TYPE_T
        Dim sMsg As String = ""
        Dim sList As String = ""
        Dim nSrcType As Byte

        ' *** Refreshes the enabled/disabled state of ctrls if needed ***

        ' *** Audio and Data matrix type ***

        If (Main.CurrMatrixParams.m_tConfig.m_tNbAudioIns <> NbAudioIns) Or _
            (Main.CurrMatrixParams.m_tConfig.m_tNbAudioOuts <> NbAudioOuts) Then

            ' Stores the nb of INs/OUTs
            NbAudioIns = Main.CurrMatrixParams.m_tConfig.m_tNbAudioIns
            NbAudioOuts = Main.CurrMatrixParams.m_tConfig.m_tNbAudioOuts

            ' Updates the INs labels enabled/disabled state
            For nCpt As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_INPUTS - 1)

                bEnabled = Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nCpt)

                ' Updates the INs labels if needed
                If m_tInLbl(nCpt).Enabled <> bEnabled Then
                    m_tInLbl(nCpt).Enabled = bEnabled
                End If

                ' Updates the INs names labels if needed
                If m_tInNameLbl(nCpt).Enabled <> bEnabled Then
                    m_tInNameLbl(nCpt).Enabled = bEnabled
                End If

                ' Updates the local occupations LEDs if needed
                For nOut As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
                    ' Updates the occup LED ctrl
                    If m_pbOccupLed(nOut, nCpt).Enabled <> bEnabled Then
                        ' Each LED column follows its input's enable state. Every LED is reset to
                        ' empty, because occupations are reset below.
                        m_pbOccupLed(nOut, nCpt).Enabled = bEnabled
                    End If
                    ' Inits the Occup LED
                    SetLedType(m_pbOccupLed(nOut, nCpt), LED_TYPE_T.LED_TYPE_EMPTY)
                Next nOut
                ' Inits the IN name
                If Not bEnabled Then
                    ' A disabled input's name is blanked here, and UpdCtrlsNames then leaves it
                    ' untouched.
                    m_tInNameLbl(nCpt).Text = ""
                End If

            Next nCpt

            ' Updates the OUTs labels enabled/disabled state
            For nCpt As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)

                bEnabled = Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nCpt)

                ' Updates the OUTs labels if needed
                If m_tOutLbl(nCpt).Enabled <> bEnabled Then
                    m_tOutLbl(nCpt).Enabled = bEnabled
                End If

                ' Updates the OUTs names labels if needed
                If m_tOutNameLbl(nCpt).Enabled <> bEnabled Then
                    m_tOutNameLbl(nCpt).Enabled = bEnabled
                End If

                ' Inits the OUT priority caption
                m_tOccupPrioLbl(nCpt).Text = "-"

                ' Inits the audio occupations
                m_tabCurrOutOccup(nCpt) = 0
                ' Both the drawn and the latest occupation are zeroed, matching the LEDs just set
                ' to empty. A later update therefore redraws only outputs that are actually
                ' occupied.
                m_tabOutOccup(nCpt) = 0
                m_tabCurrOutOccupPrio(nCpt) = 0
                m_tabOutOccupPrio(nCpt) = 0

                ' Inits the Occup LEDs row
                ' NOTE: If the OUT is disabled, all of the Occupation LEDs
                '   related to this output are disabled
                If Not bEnabled Then

                    ' Inits the OUT name
                    m_tOutNameLbl(nCpt).Text = ""

                    ' Disables the current OUT occup LEDs row
                    For nCpt2 As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_INPUTS - 1)
                        ' Inputs already disabled are skipped because the input loop above has
                        ' handled their LEDs. This loop must run after the input loop, or the
                        ' input loop would enable LEDs again on disabled outputs.
                        If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nCpt2) Then
                            Continue For
                        End If
                        If m_pbOccupLed(nCpt, nCpt2).Enabled Then
                            m_pbOccupLed(nCpt, nCpt2).Enabled = False
                        End If
                    Next nCpt2

                End If

            Next nCpt

            ' Updates the GPIs labels & states LEDs enabled/disabled state
            For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPIS - 1)

                bEnabled = Main.CurrMatrixParams.m_tConfig.m_tGPIsEnable(nCpt)

                ' Updates the GPIs labels if needed
                If m_tGPILbl(nCpt).Enabled <> bEnabled Then
                    m_tGPILbl(nCpt).Enabled = bEnabled
                End If

                ' Updates the GPIs states LEDs if needed
                If m_tGPIStatesLed(nCpt).Enabled <> bEnabled Then
                    m_tGPIStatesLed(nCpt).Enabled = bEnabled
                End If

                ' Inits the GPIs states LEDs
                SetLedType(m_tGPIStatesLed(nCpt), LED_TYPE_T.LED_TYPE_GREY)

                ' Inits internal variables
                m_tPrevGPIStates(nCpt) = 0
                ' Zero equals GPI_STATE_OFF, which is the grey LED just set, so drawn state and
                ' cache stay in step.
                m_tCurrGPIStates(nCpt) = 0

            Next nCpt

            ' Updates the GPOs labels & states LEDs enabled/disabled state
            For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPOS - 1)

                bEnabled = Main.CurrMatrixParams.m_tConfig.m_tGPOsEnable(nCpt)

                ' Updates the GPOs labels if needed
                If m_tGPOLbl(nCpt).Enabled <> bEnabled Then
                    m_tGPOLbl(nCpt).Enabled = bEnabled
                End If

                ' Updates the GPOs states LEDs if needed
                If m_tGPOStatesLed(nCpt).Enabled <> bEnabled Then
                    m_tGPOStatesLed(nCpt).Enabled = bEnabled
                End If

                ' Inits the GPOs states LEDs
                SetLedType(m_tGPOStatesLed(nCpt), LED_TYPE_T.LED_TYPE_GREY)

                ' Inits internal variables
                m_tPrevGPOStates(nCpt) = 0
                m_tCurrGPOStates(nCpt) = 0

            Next nCpt

        End If

        ' *** Removes all tooltips ***

        m_ttGlobal.RemoveAll()

        ' *** Refreshes the sources types caption ***

        For nCpt As Byte = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1

            ' Checks if IN is enabled
            If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nCpt) Then
                Continue For
            End If

            ' Inits the current source type data
            nSrcType = 0
            If Main.CurrMatrixParams.m_tSourcesTypes(nCpt) = SOURCE_TYPE_T.SOURCE_TYPE_EXTERN Then
                ' An undefined source maps to the last list entry. Any other type indexes the list
                ' by its raw enum value, so the list order must follow SOURCE_TYPE_T.
                nSrcType = (Translations.m_sSourceTypeListTxt.Length - 1)
            Else
                nSrcType = Main.CurrMatrixParams.m_tSourcesTypes(nCpt)
            End If
            ' Tooltips are removed and rebuilt on every call, so a disabled item, skipped here,
            ' ends up with none.
            m_ttGlobal.SetToolTip(m_tInLbl(nCpt), (Translations.m_sIn_i_Txt.Replace("%sInIndex%", (nCpt + 1).ToString) & _
                " (" & Main.CurrMatrixParams.m_tAudioInputs(nCpt).m_sName & ")" & vbCrLf & _
                Translations.m_sSourceTypeTxt & ": " & Translations.m_sSourceTypeListTxt(nSrcType)))


        Next nCpt

        ' *** Refreshes the OUTs tooltips ***

        For nCpt As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1

            ' Checks if OUT is enabled
            If Not Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nCpt) Then
                Continue For
            End If
            m_ttGlobal.SetToolTip(m_tOutLbl(nCpt), Translations.m_sOut_i_Txt.Replace("%sOutIndex%", (nCpt + 1).ToString) & _
                " (" & Main.CurrMatrixParams.m_tAudioOutputs(nCpt).m_sName & ")")

        Next nCpt

        ' *** Refreshes the occupations tooltips ***

        For nCpt As Byte = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1

            ' Checks if the current audio IN is enabled
            If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nCpt) Then
                Continue For
            End If

            For nCpt2 As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1

                ' Checks if the current audio OUT is enabled
                If Not Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nCpt2) Then
                    Continue For
                End If

                ' Refreshes the current occupations LED tooltip
                m_ttGlobal.SetToolTip(m_pbOccupLed(nCpt2, nCpt), _
                    Translations.m_sIn_i_Txt.Replace("%sInIndex%", (nCpt + 1).ToString) & " - " & _
                    Translations.m_sOut_i_Txt.Replace("%sOutIndex%", (nCpt2 + 1).ToString) & vbCrLf & _
                    Translations.m_sPriorityTxt & ": " & Main.CurrMatrixParams.m_tPriorities(nCpt2, nCpt).m_nValue.ToString)

            Next nCpt2

        Next nCpt

        ' *** Refreshes the GPIs tooltips ***

        For nCpt As Byte = 0 To XX3XXX_NB_MAX_GPIS - 1

            ' Checks if GPI is enabled
            If Not Main.CurrMatrixParams.m_tConfig.m_tGPIsEnable(nCpt) Then
                Continue For
            End If

            ' The function type and output selection decoded here choose the tooltip lines. A
            ' selection that is neither an output nor a group shows m_sNATxt.
            Call CTabGPIs.ConvertFuncCodeToIndexes(NbAudioIns, NbAudioOuts, _
                Main.CurrMatrixParams.m_tGPIs(nCpt).m_tFuncCode, Main.CurrMatrixParams.m_tGPIs(nCpt).m_nOutNum, _
                nFuncType, nInsNum, tOutSelectionType)
            sMsg = Translations.m_sGPITxt.Replace("%sGPIIndex%", (nCpt + 1).ToString) & vbCrLf & _
                Translations.m_sFunctionTxt & ": " & CTabGPIs.GetFuncTypeTxt(Translations, nFuncType) & vbCrLf & _
                Translations.m_sOutGroupTxt & ": "
            Select Case tOutSelectionType
                Case SELECTION_TYPE_T.SELECTION_TYPE_BY_OUT
                    sMsg &= Translations.m_sOut_i_Txt.Replace("%sOutIndex%", Main.CurrMatrixParams.m_tGPIs(nCpt).m_nOutNum.ToString)
                Case SELECTION_TYPE_T.SELECTION_TYPE_BY_GROUP
                    sMsg &= Translations.m_sGroup_i_Txt.Replace("%sGroupIndex%", Main.CurrMatrixParams.m_tGPIs(nCpt).m_nOutNum.ToString)
                Case Else
                    sMsg &= Translations.m_sNATxt
            End Select

            ' Inits the tooltip
            m_ttGlobal.SetToolTip(m_tGPILbl(nCpt), sMsg)

        Next nCpt

        ' *** Refreshes the GPOs tooltips ***

        For nCpt As Byte = 0 To XX3XXX_NB_MAX_GPOS - 1

            ' Checks if GPO is enabled
            If Not Main.CurrMatrixParams.m_tConfig.m_tGPOsEnable(nCpt) Then
                Continue For
            End If

            Call CTabGPOs.ConvertFuncCodeToIndexes(Main.CurrMatrixParams.m_tGPOs(nCpt).m_tFuncCode, Main.CurrMatrixParams.m_tGPOs(nCpt).m_nOutNum, _
                nFuncType, nInsNum, tOutSelectionType)
            sMsg = Translations.m_sGPOTxt.Replace("%sGPOIndex%", (nCpt + 1).ToString)
            sMsg = sMsg & vbCrLf & Translations.m_sFunctionTxt & ": " & Translations.m_sGPOsFuncsListTxt(nFuncType)
            sMsg = sMsg & vbCrLf & Translations.m_sInsTxt & ": "
            If tOutSelectionType = SELECTION_TYPE_T.SELECTION_TYPE_NONE Then
                sMsg &= Translations.m_sNATxt
            Else
                sList = ""
                For nCpt2 As Byte = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
                    ' m_nInsNum is a bit mask in which bit n selects input n + 1. For example, a
                    ' mask of 5 lists inputs 1 and 3. A mask with no input bit set shows
                    ' m_sEmptyTxt.
                    If (Main.CurrMatrixParams.m_tGPOs(nCpt).m_nInsNum And (1 << nCpt2)) Then
                        If sList <> "" Then
                            sList &= ", "
                        End If
                        sList &= Translations.m_sIn_i_Txt.Replace("%sInIndex%", (nCpt2 + 1).ToString)
                    End If
                Next nCpt2
                ' An empty input list prints m_sEmptyTxt rather than an empty field.
                If sList = "" Then
                    sList = Translations.m_sEmptyTxt
                End If
                sMsg &= sList
            End If
            sMsg &= vbCrLf & Translations.m_sOutTxt & ": "
            ' Only a single-output selection names an output; every other selection shows
            ' m_sNATxt.
            Select Case tOutSelectionType
                Case SELECTION_TYPE_T.SELECTION_TYPE_BY_OUT
                    sMsg &= Translations.m_sOut_i_Txt.Replace("%sOutIndex%", Main.CurrMatrixParams.m_tGPOs(nCpt).m_nOutNum.ToString)
                Case Else
                    sMsg &= Translations.m_sNATxt
            End Select

            ' Inits the tooltip
            m_ttGlobal.SetToolTip(m_tGPOLbl(nCpt), sMsg)

        Next nCpt

    End Sub

    '++
    ' Private Sub UpdCtrlsHostSystem()
    '--
    ' Description: Updates controls according to current host system.

    Private Sub UpdCtrlsHostSystem()


    End Sub

    '++
    ' Public Sub TabEnter()
    '--
    ' Description: Called every time the tab gets the focus.

    Public Sub TabEnter(ByVal p_tMatrixType As GlobalDefs.MATRIX_TYPE_T)

        ' Call order matters. The matrix type sets priority enablement, UpdCtrls resets the grid
        ' when the counts change and blanks disabled names, and UpdCtrlsNames then fills in only
        ' enabled names.
        Dim bSeqFound As Boolean = False

        ' Updates the ctrls according to the matrix type
        UpdCtrlsMatrixType(p_tMatrixType)

        ' Makes sure the matrix outputs enabled/disabled ctrls state is updated
        UpdCtrls()

        ' Makes sure the host system enabled/disabled ctrls state is updated
        UpdCtrlsHostSystem()

        ' *** Updates names if needed ***
        UpdCtrlsNames()

        ' *** Updates the audio occupation sources types ***
        UpdCtrlsOutsOccupsSourcesTypes()

        ' *** Starts the polling ***

        If Main.g_bConnected Then
            ' The error count is reset on every tab entry. If no polling sequence matches the
            ' device and host type, only the current request type of the existing sequence is
            ' reset before polling starts.
            ComErrorCounter = 0
            ' Set the polling sequence to use
            SelectPollingSequence(Main.CurrMatrixParams.m_tProperties.m_tType, Main.CurrHostSystemType, bSeqFound)
            If Not bSeqFound Then
                ' Inits current req type
                PollingSequence.InitCurrReqType()
            End If
            ' When not connected, InitCtrlsValues in the Else branch zeroes occupations,
            ' priorities and contact states so the grid shows nothing.
            StartPolling()
        Else

            ' Inits the other UI ctrls values
            InitCtrlsValues()

        End If

    End Sub

    '++
    ' Protected Overrides Function ExecCurrReq() As Boolean
    '--
    ' Description: Runs the current polling request and updates the diagram with its result.
    ' Returns False on a com failure.

    Protected Overrides Function ExecCurrReq() As Boolean

        Select Case CurrReqType
            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_OUT_OCCUPS
                If Not XX3XXXMatrixDriverApi.GetOutOccupants(m_tabOutOccup(0), m_tabOutOccupPrio(0)) Then Return False
                UpdCtrlsOutsOccups()
                UpdCtrlsOutsOccupsPriorities()
            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_GPIS_STATES
                If Not XX3XXXMatrixDriverApi.GetGPIsStatus(m_tCurrGPIStates(0)) Then Return False
                UpdCtrlsGPIsStates()
            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_GPOS_STATES
                If Not XX3XXXMatrixDriverApi.GetGPOsStatus(m_tCurrGPOStates(0)) Then Return False
                UpdCtrlsGPOsStates()
            Case Else
                If Not MyBase.ExecCurrReq() Then Return False
                If IsSeqModif Then UpdCtrlsHostSystem()
        End Select

        Return True

    End Function

#End Region

#Region "  CTabRouting IHM updating functions  "

    ' *********************************************************
    ' **    DEVICE STATES FUNCTIONS - It refreshes the device stored states    **
    ' *********************************************************

    '++
    ' Private Sub UpdCtrlsNames()
    '--
    ' Description: Updates names ctrls.

    Private Sub UpdCtrlsNames()

        ' *** Updates the IN names ***

        For nCpt As Byte = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1

            ' Checks if the input is enabled
            If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nCpt) Then
                Continue For
            End If

            ' Updates the input name if needed
            If String.Compare(m_tInNameLbl(nCpt).Text, _
                Main.CurrMatrixParams.m_tAudioInputs(nCpt).m_sNameDisplayTxt) <> 0 Then
                ' Disabled inputs are skipped, so their name stays as blanked by UpdCtrls.
                m_tInNameLbl(nCpt).Text = Main.CurrMatrixParams.m_tAudioInputs(nCpt).m_sNameDisplayTxt
            End If

        Next nCpt

        ' *** Updates the OUT names ***

        For nCpt As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1

            ' Checks if the output is enabled
            If Not Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nCpt) Then
                Continue For
            End If

            ' Updates the output name if needed
            If String.Compare(m_tOutNameLbl(nCpt).Text, _
                Main.CurrMatrixParams.m_tAudioOutputs(nCpt).m_sNameDisplayTxt) <> 0 Then
                m_tOutNameLbl(nCpt).Text = Main.CurrMatrixParams.m_tAudioOutputs(nCpt).m_sNameDisplayTxt
            End If

        Next nCpt

    End Sub

    '++
    ' Private Sub InitOccupsPriosCtrlsState(...)
    '--
    ' Description: Inits Occup Prio ctrls.

    Private Sub InitOccupsPriosCtrlsState(ByVal p_tMatrixType As GlobalDefs.MATRIX_TYPE_T)

        Dim bEnabled As Boolean

        ' *** Update the Prios ctrls state ***

        Dim bEnable As Boolean = True
        ' Audio-only matrices disable the priorities column. Any type not listed keeps the default
        ' of True.
        Select Case p_tMatrixType
            Case GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_CC3XXX
                bEnable = False
            Case GlobalDefs.MATRIX_TYPE_T.MATRIX_TYPE_DN3XXX
                bEnable = True
        End Select
        If m_tOccupsPriosLbl.Enabled <> bEnable Then
            m_tOccupsPriosLbl.Enabled = bEnable
        End If
        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1)
            ' An output's priority label is enabled only when both the matrix type and the output
            ' allow it.
            bEnabled = bEnable And Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nCpt)
            If m_tOccupPrioLbl(nCpt).Enabled <> bEnabled Then
                m_tOccupPrioLbl(nCpt).Enabled = bEnabled
            End If
        Next nCpt

    End Sub

    '++
    ' Private Sub InitCtrlsValues()
    '--
    ' Description: Inits other UI ctrls values.

    Private Sub InitCtrlsValues()

        ' *** Inits occupations & priorities ***

        For nCpt As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1

            ' Only the latest values are zeroed. The update subs compare them with what is drawn
            ' and clear whatever was shown.
            m_tabOutOccup(nCpt) = 0
            m_tabOutOccupPrio(nCpt) = 0

        Next nCpt

        ' Updates the OUTs LEDs
        UpdCtrlsOutsOccups()

        ' Updates the OUTs priorities captions
        UpdCtrlsOutsOccupsPriorities()

        ' *** Inits GPIs states ***

        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPIS - 1)

            m_tCurrGPIStates(nCpt) = 0

        Next nCpt

        ' Updates the GPIs states leds
        UpdCtrlsGPIsStates()

        ' *** Inits GPOs states ***

        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPOS - 1)

            m_tCurrGPOStates(nCpt) = 0

        Next nCpt

        ' Updates the GPOs states leds
        UpdCtrlsGPOsStates()

    End Sub

    '++
    ' Private Sub UpdCtrlsGPIsStates()
    '--
    ' Description: Updates GPIs states ctrls

    Private Sub UpdCtrlsGPIsStates()

        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPIS - 1)

            ' Checks if the input is enabled
            If Not Main.CurrMatrixParams.m_tConfig.m_tGPIsEnable(nCpt) Then
                Continue For
            End If

            ' The LED is redrawn only when the state changes. An undefined state matches no Case
            ' and leaves the LED as it is, but is still stored as previous, so it is not retried.
            If m_tCurrGPIStates(nCpt) <> m_tPrevGPIStates(nCpt) Then

                ' Updates the states leds
                Select Case m_tCurrGPIStates(nCpt)
                    Case GPI_STATE_T.GPI_STATE_OFF
                        SetLedType(m_tGPIStatesLed(nCpt), LED_TYPE_T.LED_TYPE_GREY)
                    Case GPI_STATE_T.GPI_STATE_ON
                        SetLedType(m_tGPIStatesLed(nCpt), LED_TYPE_T.LED_TYPE_GREEN)
                End Select

                ' Updates the prev state
                m_tPrevGPIStates(nCpt) = m_tCurrGPIStates(nCpt)

            End If

        Next nCpt

    End Sub

    '++
    ' Private Sub UpdCtrlsGPOsStates()
    '--
    ' Description: Updates GPOs states ctrls

    Private Sub UpdCtrlsGPOsStates()

        For nCpt As Byte = 0 To (XX3XXX_NB_MAX_GPOS - 1)

            ' Checks if the output is enabled
            If Not Main.CurrMatrixParams.m_tConfig.m_tGPOsEnable(nCpt) Then
                Continue For
            End If

            ' The same change-only rule as for GPIs. Slow flash is drawn yellow and fast flash
            ' red; the LED image itself does not flash.
            If m_tCurrGPOStates(nCpt) <> m_tPrevGPOStates(nCpt) Then

                ' Updates the states leds
                Select Case m_tCurrGPOStates(nCpt)
                    Case GPO_STATE_T.GPO_STATE_OFF
                        SetLedType(m_tGPOStatesLed(nCpt), LED_TYPE_T.LED_TYPE_GREY)
                    Case GPO_STATE_T.GPO_STATE_ON
                        SetLedType(m_tGPOStatesLed(nCpt), LED_TYPE_T.LED_TYPE_GREEN)
                    Case GPO_STATE_T.GPO_STATE_SLOW_FLASH
                        SetLedType(m_tGPOStatesLed(nCpt), LED_TYPE_T.LED_TYPE_YELLOW)
                    Case GPO_STATE_T.GPO_STATE_FAST_FLASH
                        SetLedType(m_tGPOStatesLed(nCpt), LED_TYPE_T.LED_TYPE_RED)
                End Select

                ' Updates the prev state
                m_tPrevGPOStates(nCpt) = m_tCurrGPOStates(nCpt)

            End If

        Next nCpt

    End Sub

    '++
    ' Private Sub UpdCtrlPrioState(...)
    '--
    ' Description:  Updates a prio state ctrl

    Private Sub UpdCtrlPrioState(ByVal p_nOutIndex As Byte, ByVal p_nInIndex As Byte)

        ' Updates the priority state of the given prio ctrl
        If Main.CurrMatrixParams.m_tPriorities(p_nOutIndex, p_nInIndex).m_bState = False Then
            ' A state of False draws the crossed LED; True draws plain green.
            SetLedType(m_pbOccupLed(p_nOutIndex, p_nInIndex), LED_TYPE_T.LED_TYPE_X_GREEN)
        Else
            SetLedType(m_pbOccupLed(p_nOutIndex, p_nInIndex), LED_TYPE_T.LED_TYPE_GREEN)
        End If

    End Sub

    '++
    ' Private Sub UpdCtrlsOutsOccupsSourcesTypes()
    '--
    ' Description: Updates all the outputs occupations according to the input source
    ' type states.

    Private Sub UpdCtrlsOutsOccupsSourcesTypes()

        Dim tSrcType As XX3XXXDefs.SOURCE_TYPE_T

        For nInput As Byte = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1

            ' Checks if the input is enabled
            If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nInput) Then
                Continue For
            End If

            ' *** Update the src type stored array ***

            ' Gets the src type state
            tSrcType = Main.CurrMatrixParams.m_tSourcesTypes(nInput)

            ' Don't treats the input if the prev src type is equal to the current one
            If tSrcType = m_tPrevSrcType(nInput) Then
                ' Only a change of source type triggers a redraw here; occupation changes are
                ' drawn by UpdCtrlsOutsOccups.
                Continue For
            End If

            ' For a patch source, every LED of this input is redrawn. The patched output shows
            ' plain green when the priority state is on and crossed green when it is off; all
            ' other outputs show empty.
            If IsSrcTypePatch(tSrcType) Then

                ' Updates all the occupation LEDs related to the input
                For nOutput As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1

                    ' m_tabOutOccup holds a 1-based input number per output, with 0 meaning no
                    ' input. An output is patched to input nInput only when the value equals
                    ' nInput + 1.
                    If m_tabOutOccup(nOutput) <> nInput + 1 Then
                        SetLedType(m_pbOccupLed(nOutput, nInput), LED_TYPE_T.LED_TYPE_EMPTY)
                        Continue For
                    End If
                    If Main.CurrMatrixParams.m_tPriorities(nOutput, nInput).m_bState Then
                        SetLedType(m_pbOccupLed(nOutput, nInput), LED_TYPE_T.LED_TYPE_GREEN)
                    Else
                        SetLedType(m_pbOccupLed(nOutput, nInput), LED_TYPE_T.LED_TYPE_X_GREEN)
                    End If

                Next

            Else

                ' Disables all the occupation LEDs related to the input
                If IsSrcTypePatch(m_tPrevSrcType(nInput)) Then
                    ' Going from a patch type to a non-patch type drops the crossed LED. The
                    ' patched output stays green only if its priority state is on, otherwise it
                    ' goes empty. A change between two non-patch types redraws nothing.
                    For nOutput As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1

                        If (m_tabOutOccup(nOutput) = nInput + 1) And Main.CurrMatrixParams.m_tPriorities(nOutput, nInput).m_bState Then
                            SetLedType(m_pbOccupLed(nOutput, nInput), LED_TYPE_T.LED_TYPE_GREEN)
                        Else
                            SetLedType(m_pbOccupLed(nOutput, nInput), LED_TYPE_T.LED_TYPE_EMPTY)
                        End If

                    Next nOutput
                End If

            End If

            ' Updates the prev input state
            m_tPrevSrcType(nInput) = tSrcType

        Next nInput

    End Sub

    '++
    ' Private Sub UpdCtrlsOutsOccups()
    '--
    ' Description: Updates the outputs occupations ctrls.

    Private Sub UpdCtrlsOutsOccups()

        ' *** Updates the outputs occupations ctrls ***

        For nCurrOut As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1

            ' Checks if the current output is enabled
            If Not Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nCurrOut) Then
                Continue For
            End If

            ' Manages leds
            If m_tabOutOccup(nCurrOut) <> m_tabCurrOutOccup(nCurrOut) Then

                ' Sets the occup led if it's different from the prev one
                If m_tabCurrOutOccup(nCurrOut) <> 0 Then
                    ' The stored occupation is 1-based, so the LED column is value - 1. Any value
                    ' above the input count would index past the LED array.
                    SetLedType(m_pbOccupLed(nCurrOut, m_tabCurrOutOccup(nCurrOut) - 1), LED_TYPE_T.LED_TYPE_EMPTY)
                End If
                ' A new occupation is drawn with the priority state of that output and input pair:
                ' on gives plain green, off gives crossed green.
                If m_tabOutOccup(nCurrOut) <> 0 Then
                    If Main.CurrMatrixParams.m_tPriorities(nCurrOut, m_tabOutOccup(nCurrOut) - 1).m_bState Then
                        SetLedType(m_pbOccupLed(nCurrOut, m_tabOutOccup(nCurrOut) - 1), LED_TYPE_T.LED_TYPE_GREEN)
                    Else
                        SetLedType(m_pbOccupLed(nCurrOut, m_tabOutOccup(nCurrOut) - 1), LED_TYPE_T.LED_TYPE_X_GREEN)
                    End If
                End If

                ' Refreshes the stored state
                m_tabCurrOutOccup(nCurrOut) = m_tabOutOccup(nCurrOut)
            End If
        Next nCurrOut

    End Sub

    '++
    ' Private Sub UpdCtrlsOutsOccupsPriorities()
    '--
    ' Description: Updates the outputs occupation priority ctrls.

    Private Sub UpdCtrlsOutsOccupsPriorities()

        ' Updates the priority ctrls
        For nCurrOut As Byte = 0 To XX3XXX_NB_MAX_AUDIO_OUTPUTS - 1

            ' Checks if the current output is enabled
            If Not Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nCurrOut) Then
                Continue For
            End If

            ' Treats the OUT ctrl
            If m_tabOutOccupPrio(nCurrOut) = m_tabCurrOutOccupPrio(nCurrOut) Then
                Continue For
            End If
            ' A priority of 0 is shown as "-", the same text set when the controls are reset.
            If m_tabOutOccupPrio(nCurrOut) > 0 Then
                m_tOccupPrioLbl(nCurrOut).Text = m_tabOutOccupPrio(nCurrOut).ToString
            Else
                m_tOccupPrioLbl(nCurrOut).Text = "-"
            End If
            m_tabCurrOutOccupPrio(nCurrOut) = m_tabOutOccupPrio(nCurrOut)
        Next nCurrOut

    End Sub


#End Region

#Region "  CTabRouting User functions  "

    '++
    ' Private Sub m_pbOccupLed_Click(...) 
    '--
    ' Description: Toggles the priority associated with the selected occupation LED

    Private Sub m_pbOccupLed_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs)

        ' Toggles only the on/off state of the clicked route's priority; the priority value is
        ' sent back unchanged. The tag gives the output first, then the input. Outputs are handled
        ' in pairs (0 with 1, 2 with 3, ...), and the partner output's priority value and state
        ' for the same input go along in the same command. For example, clicking output 4 sends
        ' output 5's entry, and clicking output 5 sends output 4's. The local state is flipped,
        ' and the LED redrawn, only when SetPriority returns True; on failure the LED keeps its
        ' old look. Polling is stopped before the command and restarted on both outcomes.
        Dim pbCurrLed As PictureBox
        Dim sParams() As String
        Dim nOut, nIn As Byte
        Dim bErrorFound As Boolean = False
        Dim nOtherPriorityValue, nOtherPriorityState As Byte

        ' Toggles the required priority
        pbCurrLed = CType(sender, PictureBox)
        sParams = Split(pbCurrLed.Tag.ToString, ",")
        nOut = Convert.ToByte(sParams(0))
        nIn = Convert.ToByte(sParams(1))

        ' Filters
        ' Checks if the device is still connected
        If Not Main.g_bConnected Then
            Exit Sub
        End If
        ' Checks if the selected ctrl can be toggled
        With Me
            ' Only LEDs of an input with a patch source type can be toggled, and only when that
            ' input is the one patched to the clicked output. The mouse-enter handler uses the
            ' same filters, so the hand cursor appears exactly where a click acts.
            If Not .IsSrcTypePatch(Main.CurrMatrixParams.m_tSourcesTypes(nIn)) Then
                Exit Sub
            End If
        End With
        ' If the input is not patched to the current output, exit
        If m_tabOutOccup(nOut) <> nIn + 1 Then
            Exit Sub
        End If

        ' Checks if there is no other DSP action in progress

        If Main.g_bActionInProgr Then
            ' Another action in progress makes the click a no-op. Otherwise the flag is set for
            ' the duration of the command and cleared before the LED is redrawn.
            Exit Sub
        End If

        ' Stops the polling
        StopPolling()
        ' Sets the general wait flag
        Main.g_bActionInProgr = True

        ' Gets the highest priority value/states corresponding to the current INput
        If (nOut Mod 2) = 0 Then
            ' *** EVEN output ***
            ' Gets priority (=ODD)
            nOtherPriorityValue = (Main.CurrMatrixParams.m_tPriorities(nOut + 1, nIn).m_nValue)
            ' Gets state (=ODD)
            nOtherPriorityState = Convert.ToByte(Main.CurrMatrixParams.m_tPriorities(nOut + 1, nIn).m_bState)
        Else
            ' *** ODD output ***
            ' Gets priority (=EVEN)
            nOtherPriorityValue = (Main.CurrMatrixParams.m_tPriorities(nOut - 1, nIn).m_nValue)
            ' Gets state (=EVEN)
            nOtherPriorityState = Convert.ToByte(Main.CurrMatrixParams.m_tPriorities(nOut - 1, nIn).m_bState)
        End If

        ' Send the command
        If XX3XXXMatrixDriverApi.SetPriority(nOut, nIn, Main.CurrMatrixParams.m_tPriorities(nOut, nIn).m_nValue, _
            Convert.ToByte(Not Main.CurrMatrixParams.m_tPriorities(nOut, nIn).m_bState), _
            nOtherPriorityValue, nOtherPriorityState) Then

            ' Toggles the related priority value/state
            Main.CurrMatrixParams.m_tPriorities(nOut, nIn).m_bState = _
                Not Main.CurrMatrixParams.m_tPriorities(nOut, nIn).m_bState

        Else

            ' Set error found state to true
            bErrorFound = True

        End If

        ' Resets the general wait flag
        Main.g_bActionInProgr = False

        ' Don't updates the leds if an error has been found
        If Not bErrorFound Then
            ' Updates the led state
            UpdCtrlPrioState(nOut, nIn)
        End If
        ' Starts the polling
        StartPolling()

    End Sub

    '++
    ' Private Sub m_pbOccupLed_MouseEnter(...) 
    '--
    ' Description: Displays a hand cursor when the mouse is above an occup led
    ' localised on the current input line.

    Private Sub m_pbOccupLed_MouseEnter(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs)

        Dim pbCurrLed As PictureBox
        Dim sParams() As String
        Dim nOut, nIn As Byte

        ' Changes the mouse cursor if necessary
        pbCurrLed = CType(sender, PictureBox)
        sParams = Split(pbCurrLed.Tag.ToString, ",")
        nOut = Convert.ToByte(sParams(0))
        nIn = Convert.ToByte(sParams(1))

        ' Filters
        ' Checks if the device is still connected
        If Not Main.g_bConnected Then
            Exit Sub
        End If
        ' Checks if the selected ctrl can be toggled
        With Me
            ' The same filters as the click handler. A LED that cannot be toggled keeps the
            ' current cursor.
            If Not .IsSrcTypePatch(Main.CurrMatrixParams.m_tSourcesTypes(nIn)) Then
                Exit Sub
            End If
        End With
        ' Exits if the output is not patched to the current input
        If m_tabOutOccup(nOut) <> nIn + 1 Then
            Exit Sub
        End If

        ' Changes the mouse cursor
        Main.Cursor = Cursors.Hand

    End Sub

    '++
    ' Private Sub m_pbOccupLed_MouseLeave(...) 
    '--
    ' Description: Shows a normal cursor again when the mouse leaves
    ' the occup LED.

    Private Sub m_pbOccupLed_MouseLeave(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs)

        ' Changes the mouse cursor
        If Main.Cursor <> Cursors.Default Then
            ' Resets on every leave, whether or not the enter handler had set the hand.
            Main.Cursor = Cursors.Default
        End If

    End Sub

#End Region

#Region "  CTabRouting Internal functions  "

    '++
    ' Private Function IsSrcTypePatch(...) As Boolean
    '--
    ' Description: Returns true if the current source type is a patched one.

    Private Function IsSrcTypePatch(ByVal p_tSrcType As XX3XXXDefs.SOURCE_TYPE_T) As Boolean

        ' The three patch types are the only sources whose route priority the user can toggle.
        If (p_tSrcType = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_REMOTE_CONTROL_MUSIC) Or _
            (p_tSrcType = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_REMOTE_CONTROL_SPEECH) Or _
            (p_tSrcType = XX3XXXDefs.SOURCE_TYPE_T.SOURCE_TYPE_GX3016) Then
            Return True
        Else
            Return False
        End If

    End Function

    '++
    ' Private Sub InitOccupLedType(ByVal p_tLedCtrl As PictureBox)
    '--
    ' Description: Inits a led image.

    Private Sub InitOccupLedType(ByVal p_tLedCtrl As PictureBox)
        p_tLedCtrl.Image = My.Resources.MatrixControl.EmptyLed
        ' Every LED must go through one of these init subs before SetLedType, which reads
        ' Image.Tag. The image also gives the PictureBox its size right after.
        p_tLedCtrl.Image.Tag = LED_TYPE_T.LED_TYPE_EMPTY
    End Sub
    Private Sub InitGPXLedType(ByVal p_tLedCtrl As PictureBox)
        p_tLedCtrl.Image = My.Resources.MatrixControl.GreyLed
        p_tLedCtrl.Image.Tag = LED_TYPE_T.LED_TYPE_GREY
    End Sub

    '++
    ' Private Sub SetLedType(ByVal p_tLedCtrl As PictureBox, ByVal p_tLedType As LED_TYPE_T, _
    '       Optional ByVal p_bForce As Boolean = False)
    '--
    ' Description: Sets a led image.

    Private Sub SetLedType(ByVal p_tLedCtrl As PictureBox, ByVal p_tLedType As LED_TYPE_T, _
           Optional ByVal p_bForce As Boolean = False)

        ' Relies on Image.Tag holding the LED_TYPE_T of the current image, so an unchanged type
        ' skips the image swap. p_bForce swaps the image even when the type matches.
        If p_bForce Or (p_tLedCtrl.Image.Tag <> p_tLedType) Then
            Select Case p_tLedType
                Case LED_TYPE_T.LED_TYPE_EMPTY
                    p_tLedCtrl.Image = My.Resources.MatrixControl.EmptyLed
                Case LED_TYPE_T.LED_TYPE_GREEN
                    p_tLedCtrl.Image = My.Resources.MatrixControl.GreenLed
                Case LED_TYPE_T.LED_TYPE_X_GREEN
                    p_tLedCtrl.Image = My.Resources.MatrixControl.GreenXLed
                Case LED_TYPE_T.LED_TYPE_GREY
                    p_tLedCtrl.Image = My.Resources.MatrixControl.GreyLed
                Case LED_TYPE_T.LED_TYPE_YELLOW
                    p_tLedCtrl.Image = My.Resources.MatrixControl.YellowLed
                Case LED_TYPE_T.LED_TYPE_RED
                    p_tLedCtrl.Image = My.Resources.MatrixControl.RedLed
            End Select
            ' The type is kept on the image just assigned, so the next call compares against the
            ' image actually shown.
            p_tLedCtrl.Image.Tag = p_tLedType
        End If

    End Sub

#End Region

End Class
