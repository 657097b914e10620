' Builds and runs a settings tab for the unit's GPOs. Each GPO gets a row with a function combo,
' one check box per audio input and an output combo. InitCtrls must run first to create and place
' every control; TabEnter then loads the controls from Main.CurrMatrixParams and, when connected,
' starts polling. Apply turns each row into a function code, an input bitmask and a 1-based output
' number: offline it writes them into CurrMatrixParams, online it sends changed rows through
' SetGPOConfig. ExecCurrReq copies device-side changes back into CurrMatrixParams and refreshes
' the rows, while m_nCurrFuncCodes keeps the function-combo handler from reacting to selections
' made in code.
Option Explicit On
Option Strict On

Imports System.Math

Imports Common.GlobalDefs
Imports Common.GlobalConsts
Imports Common.XX3XXXDefs
Imports Common.XX3XXXMatrixDriverApi

Partial Public Class CTabGPOs

   Inherits CTabPolling

#Region "Declarations"
   ''' <summary>
   ''' Column headers and per-row controls; every per-GPO array is indexed by GPO number from 0, and
   ''' all are filled by InitCtrls, so none exist before it runs.
   ''' </summary>
   Private m_tFuncLbl As Label
   Private m_tInsLbl As Label
   ''' <summary>
   ''' One header label per input column, sized by XX3XXX_NB_MAX_AUDIO_INPUTS whether or not that
   ''' input is enabled.
   ''' </summary>
   Private m_tInLbl(CInt(XX3XXX_NB_MAX_AUDIO_INPUTS) - 1) As Label
   Private m_tInNameLbl(CInt(XX3XXX_NB_MAX_AUDIO_INPUTS) - 1) As Label
   Private m_tOutLbl As Label
   Private m_tGPOLbl(XX3XXX_NB_MAX_GPOS - 1) As Label
   Private m_tFuncCmb(XX3XXX_NB_MAX_GPOS - 1) As ComboBox
   Private m_tOutCmb(XX3XXX_NB_MAX_GPOS - 1) As ComboBox
   ''' <summary>
   ''' Grid of input check boxes, first index GPO and second index input; the input index is also
   ''' the bit position used in the GPO's input mask.
   ''' </summary>
   Private m_tInChk(XX3XXX_NB_MAX_GPOS - 1, XX3XXX_NB_MAX_AUDIO_INPUTS - 1) As CheckBox
   Private m_btnReset As Button
   Private m_btnApply As Button

   ' ToolTips 
   Private m_ttGlobal As New ToolTip

   ' Control info
   Private m_nCurrFuncCodes(XX3XXX_NB_MAX_GPOS - 1) As Short

   ' Current GPO Config
   Private _tabFuncCode(XX3XXX_NB_MAX_GPOS - 1) As Byte
   ''' <summary>
   ''' Receive buffers for one poll of the device GPO config, one entry per GPO; ExecCurrReq
   ''' compares them with CurrMatrixParams.m_tGPOs to detect device-side changes.
   ''' </summary>
   Private _tabInNum(XX3XXX_NB_MAX_GPOS - 1) As Byte
   Private _tabOutNum(XX3XXX_NB_MAX_GPOS - 1) As Byte


#End Region

#Region "Properties"
   ' GPOs Cfg Upd flag 
   Private _bIsGPOsConfigModified As Boolean = False
#End Region


#Region "Methods"

   ''' <summary>
   ''' Registers this tab under the GPOs index and hooks the inherited polling timer; no controls
   ''' are built here, so InitCtrls has to run before TabEnter or any handler.
   ''' </summary>
   Public Sub New(ByVal p_tLanguage As LANGUAGE_T)
      Initialize(Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GPOS, p_tLanguage)

      AddHandler PollingTimer.Tick, AddressOf OnPollingTimerElapsed
   End Sub

   ' #####################################
   ' Initialization
   ' #####################################

   ' Initialise Controls
   Public Sub InitCtrls()
      Dim nCtrlHeight As Integer
      Dim nCtrlWidth As Integer
      Dim nCurrX As Integer = 0
      Dim nCurrY As Integer = 0
      Dim nFuncLblHeight As Integer
      Dim nFuncLblWidth As Integer
      Dim nInsLblHeight As Integer
      Dim nInLblWidth As Integer
      Dim nInLblHeight As Integer
      Dim nInNameLblWidth As Integer
      Dim nInNameLblHeight As Integer
      Dim nOutLblHeight As Integer
      Dim nGPOLblHeight As Integer
      Dim nGPOLblWidth As Integer
      Dim nFuncCmbHeight As Integer
      Dim nFuncCmbWidth As Integer
      Dim nOutCmbHeight As Integer
      Dim nOutCmbWidth As Integer
      Dim nInChkHeight As Integer
      Dim nInChkWidth As Integer
      Dim nOutLblWidth As Integer
      Dim nInsLblWidth As Integer


      ' ***************************
      ' Initialize Controls
      ' ***************************
      m_ttGlobal.IsBalloon = True
      m_ttGlobal.ToolTipTitle = Translations.m_sInfoTxt

      m_tFuncLbl = New Label
      With m_tFuncLbl
         .AutoSize = False
         .FlatStyle = FlatStyle.System
         .TextAlign = ContentAlignment.MiddleCenter
         .BorderStyle = BorderStyle.None
         .Text = Translations.m_sFunctionTxt
      End With

      m_tInsLbl = New Label
      With m_tInsLbl
         .AutoSize = False
         .FlatStyle = FlatStyle.System
         .TextAlign = ContentAlignment.MiddleCenter
         .BorderStyle = BorderStyle.None
         .Text = Translations.m_sInsTxt
      End With

      ' The input label text comes from a template whose %sInIndex% placeholder gets the 1-based
      ' number, so index 0 shows input 1.
      For byInit As Byte = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
         m_tInLbl(byInit) = New Label
         With m_tInLbl(byInit)
            .AutoSize = False
            .FlatStyle = FlatStyle.System
            .TextAlign = ContentAlignment.MiddleCenter
            .BorderStyle = BorderStyle.None
            .Text = Translations.m_sIn_i_Txt.Replace("%sInIndex%", CStr(byInit + 1))
         End With

         ' Name labels start with no text; UpdCtrlsNamesValues fills them from the current input
         ' names, and UpdCtrls blanks them for disabled inputs.
         m_tInNameLbl(byInit) = New Label
         With m_tInNameLbl(byInit)
            .AutoSize = False
            .FlatStyle = FlatStyle.System
            .TextAlign = ContentAlignment.MiddleCenter
            .BorderStyle = BorderStyle.None
            .ForeColor = GLOBAL_DEF_NAME_COLOR
            .Font = New Font(GLOBAL_DEF_FONT, FontStyle.Regular)
         End With
      Next byInit

      m_tOutLbl = New Label
      With m_tOutLbl
         .AutoSize = False
         .FlatStyle = FlatStyle.System
         .TextAlign = ContentAlignment.MiddleCenter
         .BorderStyle = BorderStyle.None
         .Text = Translations.m_sOutTxt
      End With


      For byInit As Byte = 0 To XX3XXX_NB_MAX_GPOS - 1
         m_tGPOLbl(byInit) = New Label
         With m_tGPOLbl(byInit)
            .AutoSize = False
            .FlatStyle = FlatStyle.System
            .TextAlign = ContentAlignment.MiddleCenter
            .BorderStyle = BorderStyle.None
            .Text = Translations.m_sGPOTxt.Replace("%sGPOIndex%", CStr(byInit + 1))
         End With

         m_tFuncCmb(byInit) = New ComboBox
         With m_tFuncCmb(byInit)
            .AutoSize = False
            .DrawMode = DrawMode.Normal
            .FlatStyle = FlatStyle.System
            .Sorted = False
            .DropDownStyle = ComboBoxStyle.DropDownList
            ' The GPO index kept in Tag lets the single shared SelectedIndexChanged handler find
            ' which row raised the event.
            .Tag = byInit
         End With

         ' Output combos get no items here; UpdCtrls adds one entry per enabled output when it
         ' rebuilds the lists.
         m_tOutCmb(byInit) = New ComboBox
         With m_tOutCmb(byInit)
            .AutoSize = False
            .DrawMode = DrawMode.Normal
            .FlatStyle = FlatStyle.System
            .Sorted = False
            .DropDownStyle = ComboBoxStyle.DropDownList
         End With

         For byInit2 As Byte = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
            m_tInChk(byInit, byInit2) = New CheckBox
            With m_tInChk(byInit, byInit2)
               ' Check boxes have no caption, so their preferred size is just the box; that size
               ' is read later to set the input column width.
               .Size = .PreferredSize
               .Text = ""
               .Refresh()
            End With
         Next byInit2
      Next byInit

      m_btnReset = New Button
      With m_btnReset
         .UseVisualStyleBackColor = True
         .TextAlign = ContentAlignment.MiddleCenter
         .Text = Translations.m_sResetTxt
         AddHandler .Click, AddressOf m_btnReset_Click
      End With

      m_btnApply = New Button
      With m_btnApply
         .UseVisualStyleBackColor = True
         .TextAlign = ContentAlignment.MiddleCenter
         .Text = Translations.m_sApplyTxt
         AddHandler .Click, AddressOf m_btnApply_Click
      End With

      ' Compute Ctrls Size
      Dim tLblSize As SizeF

      ' Func Lbl
      tLblSize = Main.g_tGraphics.MeasureString(m_tFuncLbl.Text, GLOBAL_DEF_FONT)
      ' Every measured size is truncated by Fix and padded by 2 pixels, so a measured 13.7 becomes
      ' 15.
      nFuncLblHeight = CInt(Fix(tLblSize.Height) + 2)
      nFuncLblWidth = CInt(Fix(tLblSize.Width) + 2)

      ' Ins Lbl
      tLblSize = Main.g_tGraphics.MeasureString(m_tInsLbl.Text, GLOBAL_DEF_FONT)
      nInsLblHeight = CInt(Fix(tLblSize.Height) + 2)
      nInsLblWidth = CInt(Fix(tLblSize.Width) + 2)

      ' In Lbl
      tLblSize = Main.g_tGraphics.MeasureString(Translations.m_sIn_i_Txt.Replace("%sInIndex%", XX3XXX_NB_MAX_AUDIO_INPUTS.ToString), GLOBAL_DEF_FONT)
      nInLblHeight = CInt(Fix(tLblSize.Height) + 2)
      nInLblWidth = CInt(Fix(tLblSize.Width) + 2)

      ' In Name Lbl
      tLblSize = GLOBAL_DEF_NAME_LBL_SIZE
      nInNameLblHeight = CInt(Fix(tLblSize.Height) + 2)
      nInNameLblWidth = CInt(Fix(tLblSize.Width) + 2)

      ' Out Lbl
      tLblSize = Main.g_tGraphics.MeasureString(m_tOutLbl.Text, GLOBAL_DEF_FONT)
      nOutLblHeight = CInt(Fix(tLblSize.Height) + 2)
      nOutLblWidth = CInt(Fix(tLblSize.Width) + 2)

      ' GPO Lbl
      tLblSize = Main.g_tGraphics.MeasureString(m_tGPOLbl(15).Text, GLOBAL_DEF_FONT)
      ' This is measured on the label of index 15, which must exist, so XX3XXX_NB_MAX_GPOS must be at
      ' least 16.
      nGPOLblHeight = CInt(Fix(tLblSize.Height) + 2)
      nGPOLblWidth = CInt(Fix(tLblSize.Width) + 2)

      ' Func Cmb
      Dim tComboSize As SizeF = New SizeF(0, 0)
      Dim nFuncCmbWorst As Integer = 0
      Dim nFuncCmbWorstWidth As Integer = 0
      ' Only the first two function entries are measured and added to each combo; index 0 is
      ' handled throughout as the no-function choice.
      For byInit As Byte = 0 To 1
         tComboSize = Main.g_tGraphics.MeasureString(Translations.m_sGPOsFuncsListTxt(byInit), GLOBAL_DEF_FONT)
         nFuncCmbWorst = CInt(Max(CSng(nFuncCmbWorst), Fix(tComboSize.Height) + 2))
         nFuncCmbWorstWidth = CInt(Max(CSng(nFuncCmbWorstWidth), Fix(tComboSize.Width) + 2))
      Next byInit

      ' Setting ItemHeight on combo 0 and reading back its Height gives the control height used
      ' for every function combo, since each one gets the same ItemHeight during placement.
      m_tFuncCmb(0).ItemHeight = nFuncCmbWorst

      nFuncCmbHeight = m_tFuncCmb(0).Height

      ' Add Dropdown button space
      nFuncCmbWidth = nFuncCmbWorstWidth + 25

      'Out Cmb
      tComboSize = Main.g_tGraphics.MeasureString(Translations.m_sOut_i_Txt.Replace("%sOutIndex%", XX3XXX_NB_MAX_GPOS.ToString) + " (XXXXXXXX)", GLOBAL_DEF_FONT)
      ' The highest output number plus a placeholder suffix reserves room for the output name that
      ' UpdCtrlsNamesValues appends in parentheses.
      Dim nOutCmbWorst As Integer = CInt(Fix(tComboSize.Height) + 2)
      Dim nOutCmbWorstWidth As Integer = CInt(Fix(tComboSize.Width) + 2)

      m_tOutCmb(0).ItemHeight = nOutCmbWorst

      nOutCmbHeight = m_tOutCmb(0).Height

      ' Add Dropdown button space
      nOutCmbWidth = nOutCmbWorstWidth + 25

      ' In Chk
      tComboSize = m_tInChk(0, 0).Size
      nInChkHeight = CInt(Fix(tComboSize.Height) + 2)
      nInChkWidth = CInt(Fix(tComboSize.Width) + 2)

      ' Button
      Dim tButtonSize As SizeF

      ' Both buttons get the larger of the two measured widths plus 20 and heights plus 10, so
      ' they are the same size.
      tButtonSize = Main.g_tGraphics.MeasureString(m_btnReset.Text, GLOBAL_DEF_FONT)

      nCtrlWidth = CInt(Fix(tButtonSize.Width) + 20)
      nCtrlHeight = CInt(Fix(tButtonSize.Height) + 10)

      tButtonSize = Main.g_tGraphics.MeasureString(m_btnApply.Text, GLOBAL_DEF_FONT)

      nCtrlWidth = CInt(Max(CSng(nCtrlWidth), Fix(tButtonSize.Width) + 20))
      nCtrlHeight = CInt(Max(CSng(nCtrlHeight), Fix(tButtonSize.Height) + 10))


      ' Rows height
      Dim nFuncAndInChkHeight As Integer = Max(nGPOLblHeight, nFuncCmbHeight)
      nFuncAndInChkHeight = Max(nFuncAndInChkHeight, nInChkHeight)
      nFuncAndInChkHeight = Max(nFuncAndInChkHeight, nOutCmbHeight)
      Dim nRowOffset As Integer = nFuncAndInChkHeight + 10

      ' In columns width
      Dim nFuncAndInChkWidth As Integer = Max(nInLblWidth, nInNameLblWidth)
      nFuncAndInChkWidth = Max(nFuncAndInChkWidth, nInChkWidth)
      Dim nColOffset As Integer = nFuncAndInChkWidth + 10

      ' Columns and rows offsets
      Dim nFuncColWidth As Integer = Max(nFuncLblWidth, nFuncCmbWidth)
      Dim nFuncColOffset As Integer = nFuncColWidth + 10
      Dim nOutColWidth As Integer = Max(nOutLblWidth, nOutCmbWidth)
      Dim nInLblRowOffset As Integer = nInLblHeight + 10
      Dim nInsLblRowOffset As Integer = nInsLblHeight + 10
      Dim nInNameLblRowOffset As Integer = nInNameLblHeight + 10
      Dim nFuncLblColWidth As Integer = Max(nFuncLblWidth, nFuncCmbWidth)
      Dim nOutLblColWidth As Integer = Max(nOutLblWidth, nOutCmbWidth)
      Dim nGPOLblColOffset As Integer = nGPOLblWidth + 10

      ' Centering offsets
      Dim nFuncLblAdditionalXOffset As Integer = 0
      If (nFuncLblWidth < nFuncLblColWidth) Then
         nFuncLblAdditionalXOffset = (nFuncLblColWidth - nFuncLblWidth) \ 2
      End If

      Dim nInsLblAdditionalXOffset As Integer = 0
      ' Centers the inputs heading over the whole block of input columns, which spans count times
      ' nColOffset less the trailing 10-pixel gap; with 8 columns of 30, the span is 230, and a
      ' 50-pixel label gets (230 - 50) \ 2 = 90. With no guard, a label wider than the span gives
      ' a negative offset.
      nInsLblAdditionalXOffset = (XX3XXX_NB_MAX_AUDIO_INPUTS * nColOffset - 10 - nInsLblWidth) \ 2

      Dim nInLblAdditionalXOffset As Integer = 0
      Dim nInLblAdditionalYOffset As Integer = 0
      ' Centering offsets are half the spare space by integer division and stay 0 when the item
      ' already fills its cell; a 20-pixel label in a 35-pixel column shifts by 7.
      If (nInLblWidth < nFuncAndInChkWidth) Then
         nInLblAdditionalXOffset = (nFuncAndInChkWidth - nInLblWidth) \ 2
      End If
      If (nInLblHeight < nFuncAndInChkHeight) Then
         nInLblAdditionalYOffset = (nFuncAndInChkHeight - nInLblHeight) \ 2
      End If

      Dim nInNameAdditionalXOffset As Integer = 0
      Dim nInNameAdditionalYOffset As Integer = 0
      If (nInNameLblWidth < nFuncAndInChkWidth) Then
         nInNameAdditionalXOffset = (nFuncAndInChkWidth - nInNameLblWidth) \ 2
      End If
      If (nInNameLblHeight < nFuncAndInChkHeight) Then
         nInNameAdditionalYOffset = (nFuncAndInChkHeight - nInNameLblHeight) \ 2
      End If

      Dim nOutLblAdditionalXOffset As Integer = 0
      If (nOutLblWidth < nOutLblColWidth) Then
         nOutLblAdditionalXOffset = (nOutLblColWidth - nOutLblWidth) \ 2
      End If

      Dim nGPOLblAdditionalYOffset As Integer = 0
      If nGPOLblHeight < nFuncAndInChkHeight Then
         nGPOLblAdditionalYOffset = (nFuncAndInChkHeight - nGPOLblHeight) \ 2
      End If

      Dim nFuncCmbAdditionalXOffset As Integer = 0
      Dim nFuncCmbAdditionalYOffset As Integer = 0
      If nFuncCmbHeight < nFuncAndInChkHeight Then
         nFuncCmbAdditionalYOffset = (nFuncAndInChkHeight - nFuncCmbHeight) \ 2
      End If
      If nFuncCmbWidth < nFuncColWidth Then
         nFuncCmbAdditionalXOffset = (nFuncColWidth - nFuncCmbWidth) \ 2
      End If

      Dim nInChkAdditionalXOffset As Integer = 0
      Dim nInChkAdditionalYOffset As Integer = 0
      If nInChkHeight < nFuncAndInChkHeight Then
         nInChkAdditionalYOffset = (nFuncAndInChkHeight - nInChkHeight) \ 2
      End If
      If nInChkWidth < nFuncAndInChkWidth Then
         nInChkAdditionalXOffset = (nFuncAndInChkWidth - nInChkWidth) \ 2
      End If

      Dim nOutCmbAdditionalXOffset As Integer = 0
      Dim nOutCmbAdditionalYOffset As Integer = 0
      If nOutCmbHeight < nFuncAndInChkHeight Then
         nOutCmbAdditionalYOffset = (nFuncAndInChkHeight - nOutCmbHeight) \ 2
      End If
      If nOutCmbWidth < nOutColWidth Then
         nOutCmbAdditionalXOffset = (nOutColWidth - nOutCmbWidth) \ 2
      End If


      ' ***************************
      ' Position
      ' ***************************
      With m_tFuncLbl
         .Size = New Size(nFuncLblWidth, nFuncLblHeight)
         ' The function and output headers share the row below the input labels with the input
         ' name labels, so the first GPO row starts below three header rows.
         .Location = New Point(5 + nGPOLblColOffset + 5 + nFuncLblAdditionalXOffset, 5 + nInsLblRowOffset + nInLblRowOffset + 5)
         Main.tabGPOs.Controls.Add(m_tFuncLbl)
      End With

      With m_tOutLbl
         .Size = New Size(nOutLblWidth, nOutLblHeight)
         .Location = New Point(5 + nGPOLblColOffset + nFuncColOffset + XX3XXX_NB_MAX_AUDIO_INPUTS * nColOffset + 5 + nOutLblAdditionalXOffset, 5 + nInsLblRowOffset + nInLblRowOffset + 5)
         Main.tabGPOs.Controls.Add(m_tOutLbl)
      End With

      With m_tInsLbl
         .Size = New Size(nInsLblWidth, nInsLblHeight)
         ' The inputs heading sits at a fixed top of 10 pixels, above the per-input labels.
         .Location = New Point(5 + nGPOLblColOffset + nFuncColOffset + 5 + nInsLblAdditionalXOffset, 10)
         Main.tabGPOs.Controls.Add(m_tInsLbl)
      End With

      ' X starts at the first input column, to the right of the GPO label and function columns,
      ' and each label moves right by one column offset.
      nCurrX = 5 + nGPOLblColOffset + nFuncColOffset + 5 + nInLblAdditionalXOffset
      For byInit As Byte = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
         With m_tInLbl(byInit)
            .Size = New Size(nInLblWidth, nInLblHeight)
            .Location = New Point(nCurrX, 5 + nInsLblRowOffset + 5 + nInLblAdditionalYOffset)

            Main.tabGPOs.Controls.Add(m_tInLbl(byInit))
         End With

         nCurrX = nCurrX + nColOffset
      Next byInit

      nCurrX = 5 + nGPOLblColOffset + nFuncColOffset + 5 + nInNameAdditionalXOffset
      For byInit As Byte = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
         With m_tInNameLbl(byInit)
            .Size = New Size(nInNameLblWidth, nInNameLblHeight)
            .Location = New Point(nCurrX, 5 + nInsLblRowOffset + nInLblRowOffset + 5 + nInNameAdditionalYOffset)

            Main.tabGPOs.Controls.Add(m_tInNameLbl(byInit))
         End With

         nCurrX = nCurrX + nColOffset
      Next byInit

      ' The first GPO row begins under the three header rows; each control type below restarts
      ' from the same base Y with its own vertical centering, so one row's controls line up.
      nCurrY = 5 + nInsLblRowOffset + nInLblRowOffset + nInNameLblRowOffset + 5 + nGPOLblAdditionalYOffset
      For byInit As Byte = 0 To XX3XXX_NB_MAX_GPOS - 1
         With m_tGPOLbl(byInit)
            .Size = New Size(nGPOLblWidth, nGPOLblHeight)
            ' GPO labels form the leftmost column at a fixed X of 10.
            .Location = New Point(10, nCurrY)

            Main.tabGPOs.Controls.Add(m_tGPOLbl(byInit))
         End With

         nCurrY = nCurrY + nRowOffset
      Next byInit

      nCurrY = 5 + nInsLblRowOffset + nInLblRowOffset + nInNameLblRowOffset + 5 + nFuncCmbAdditionalYOffset
      For byInit As Byte = 0 To XX3XXX_NB_MAX_GPOS - 1
         With m_tFuncCmb(byInit)
            ' Every function combo gets the ItemHeight used on combo 0, so its height matches the
            ' nFuncCmbHeight measured there.
            .ItemHeight = nFuncCmbWorst
            .DropDownWidth = nFuncCmbWorstWidth

            .Size = New Size(nFuncCmbWidth, nFuncCmbHeight)

            ' Each call appends the two function entries again, so the lists hold exactly two
            ' items only if InitCtrls runs once.
            For byInit2 As Byte = 0 To 1
               .Items.Add(Translations.m_sGPOsFuncsListTxt(byInit2))
            Next byInit2
            .Location = New Point(5 + nGPOLblColOffset + 5 + nFuncCmbAdditionalXOffset, nCurrY)
            ' The handler is attached while SelectedIndex is still -1; the first real selection
            ' comes from UpdCtrls, which sets m_nCurrFuncCodes first so the handler returns at
            ' once.
            AddHandler .SelectedIndexChanged, AddressOf m_tFuncCmb_SelectedIndexChanged
            Main.tabGPOs.Controls.Add(m_tFuncCmb(byInit))
         End With

         nCurrY = nCurrY + nRowOffset
      Next byInit

      nCurrY = 5 + nInsLblRowOffset + nInLblRowOffset + nInNameLblRowOffset + 5 + nInChkAdditionalYOffset
      For byInit As Byte = 0 To XX3XXX_NB_MAX_GPOS - 1
         ' X is reset at the start of every GPO row so each row's check boxes line up under the
         ' input columns.
         nCurrX = 5 + nGPOLblColOffset + nFuncColOffset + 5 + nInChkAdditionalXOffset
         For byInit2 As Byte = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1

            With m_tInChk(byInit, byInit2)
               .Size = New Size(nInChkWidth, nInChkHeight)
               .Location = New Point(nCurrX, nCurrY)

               Main.tabGPOs.Controls.Add(m_tInChk(byInit, byInit2))
            End With

            nCurrX = nCurrX + nColOffset
         Next byInit2

         nCurrY = nCurrY + nRowOffset
      Next byInit

      nCurrY = 5 + nInsLblRowOffset + nInLblRowOffset + nInNameLblRowOffset + 5 + nOutCmbAdditionalYOffset
      For byInit As Byte = 0 To XX3XXX_NB_MAX_GPOS - 1
         With m_tOutCmb(byInit)
            .ItemHeight = nOutCmbWorst
            .DropDownWidth = nOutCmbWorstWidth
            .Size = New Size(nOutCmbWidth, nOutCmbHeight)
            ' Output combos sit to the right of the last input column, with the same X formula as
            ' the output header.
            .Location = New Point(5 + nGPOLblColOffset + nFuncColOffset + XX3XXX_NB_MAX_AUDIO_INPUTS * nColOffset + 5 + nOutCmbAdditionalXOffset, nCurrY)

            Main.tabGPOs.Controls.Add(m_tOutCmb(byInit))
         End With

         nCurrY = nCurrY + nRowOffset
      Next byInit

      With m_btnReset
         .Size = New Size(nCtrlWidth, nCtrlHeight)
         ' The buttons go under the combo at index 15; like the GPO label measurement, this needs
         ' at least 16 GPOs.
         .Location = New Point(m_tFuncCmb(15).Location.X, m_tFuncCmb(15).Location.Y + m_tFuncCmb(15).Height + 10)
         Main.tabGPOs.Controls.Add(m_btnReset)
      End With

      With m_btnApply
         .Size = New Size(nCtrlWidth, nCtrlHeight)
         ' Apply sits to the right of Reset with a 5-pixel gap on the same line.
         .Location = New Point(m_btnReset.Location.X + m_btnReset.Size.Width + 5, m_btnReset.Location.Y)
         Main.tabGPOs.Controls.Add(m_btnApply)
      End With
   End Sub

   ' Initialise tab
   Public Sub TabEnter()
      ' SelectPollingSequence sets this through its ByRef argument; when it comes back True,
      ' InitCurrReqType is skipped before polling starts.
      Dim bSelectPollingSequenceMsg As Boolean = False

      ' UpdCtrls must come before UpdCtrlsNamesValues, because it rebuilds the output combo items
      ' and selections that the name pass rewrites.
      UpdCtrls()

      UpdCtrlsNamesValues()

      UpdCtrlsHostSystem()

      ' Tooltips are rebuilt on every entry so they carry the current input names; disabled inputs
      ' get none.
      m_ttGlobal.RemoveAll()

      For byInit As Byte = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
         If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(byInit) Then
            Continue For
         End If

         m_ttGlobal.SetToolTip(CType(m_tInLbl(byInit), Control), Translations.m_sIn_i_Txt.Replace("%sInIndex%", CStr(byInit + 1)) + " (" + Main.CurrMatrixParams.m_tAudioInputs(CInt(byInit)).m_sName + ")")
      Next byInit

      ' Polling only starts when connected; the error counter is cleared first so failures from an
      ' earlier session do not count.
      If Main.g_bConnected Then
         ComErrorCounter = 0

         SelectPollingSequence(Main.CurrMatrixParams.m_tProperties.m_tType, Main.CurrHostSystemType, bSelectPollingSequenceMsg)

         If Not bSelectPollingSequenceMsg Then
            PollingSequence.InitCurrReqType()
         End If

         StartPolling()

      End If
   End Sub

   ' #####################################
   ' Utility 
   ' #####################################
   Public Shared Function ConvertOutNumIndexToNum(ByVal p_nOutIndex As Integer) As Byte
      Dim byOutNum As Byte = 0

      ' Converts a combo index to a 1-based output number, so index 3 gives 4. An index of -1
      ' (nothing selected) or one past XX3XXX_NB_MAX_GPOS gives 0.
      If p_nOutIndex >= 0 And p_nOutIndex < XX3XXX_NB_MAX_GPOS Then
         ' Index 0 becomes output 1, and the top valid index XX3XXX_NB_MAX_GPOS - 1 becomes
         ' XX3XXX_NB_MAX_GPOS.
         byOutNum = CType(p_nOutIndex + 1, Byte)
      End If

      Return byOutNum
   End Function

   ''' <summary>
   ''' The combo index is used directly as the function code, but only when an output is also
   ''' selected; function index 1 with output index -1 gives code 0, so a function with no output is
   ''' stored as none.
   ''' </summary>
   Public Shared Function ConvertFuncIndexToCode(ByVal p_nFuncIndex As Integer, ByVal p_nOutIndex As Integer) As GPO_FUNCTION_CODE_T
      Dim tFuncCode As GPO_FUNCTION_CODE_T = CType(0, GPO_FUNCTION_CODE_T)

      If p_nFuncIndex > 0 And p_nOutIndex >= 0 And p_nOutIndex < XX3XXX_NB_MAX_GPOS Then
         tFuncCode = CType(p_nFuncIndex, GPO_FUNCTION_CODE_T)
      End If

      Return tFuncCode
   End Function

   ' The inverse of ConvertFuncIndexToCode and ConvertOutNumIndexToNum
   Public Shared Sub ConvertFuncCodeToIndexes(ByVal p_tFuncCode As GPO_FUNCTION_CODE_T, ByVal p_nOutNum As Byte, ByRef p_nFuncIndex As Byte, ByRef p_nOutIndex As Integer, ByRef p_tSelectionType As SELECTION_TYPE_T)
      ' The code value becomes the combo index directly; only a nonzero code gets an output index,
      ' outNum - 1 computed as Integer, so output number 3 gives index 2 and an output number of 0
      ' gives -1.
      p_nFuncIndex = CByte(p_tFuncCode)
      p_nOutIndex = -1
      p_tSelectionType = SELECTION_TYPE_T.SELECTION_TYPE_NONE

      If p_nFuncIndex > 0 Then
         p_nOutIndex = p_nOutNum - 1
         p_tSelectionType = SELECTION_TYPE_T.SELECTION_TYPE_BY_OUT
      End If
   End Sub

   ''' <summary>
   ''' Writes the enabled inputs' display names into the name labels and rebuilds output entry texts
   ''' for rows that have a function selected; each control is written only when its text differs.
   ''' </summary>
   Private Sub UpdCtrlsNamesValues()
      Dim strOutCBString As String = ""

      ' Get the InName Text
      For byInit As Byte = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
         If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(byInit) Then
            Continue For
         End If
         If String.Compare(m_tInNameLbl(byInit).Text, Main.CurrMatrixParams.m_tAudioInputs(CInt(byInit)).m_sNameDisplayTxt) <> 0 Then
            m_tInNameLbl(byInit).Text = Main.CurrMatrixParams.m_tAudioInputs(CInt(byInit)).m_sNameDisplayTxt
         End If
      Next byInit

      ' Get the OutCb Text
      For byInit As Byte = 0 To XX3XXX_NB_MAX_GPOS - 1
         If m_tFuncCmb(byInit).SelectedIndex > 0 Then
            For byInit2 As Byte = 0 To XX3XXX_NB_MAX_GPOS - 1
               If Not Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(byInit2) Then
                  Continue For
               End If
               ' The %sOutIndex% placeholder gets byInit2 + 1 and the output's display name
               ' follows in parentheses; the same byInit2 is used as the item position in that
               ' row's combo.
               strOutCBString = (Translations.m_sOut_i_Txt.Replace("%sOutIndex%", CStr(byInit2 + 1)) + " (") + Main.CurrMatrixParams.m_tAudioOutputs(CInt(byInit2)).m_sNameDisplayTxt + ")"

               If String.Compare(m_tOutCmb(byInit).Items(byInit2).ToString, strOutCBString) <> 0 Then
                  m_tOutCmb(byInit).Items(byInit2) = strOutCBString
               End If
            Next byInit2

         End If
      Next byInit
   End Sub

   ''' <summary>
   ''' Runs in two phases. The first runs only when the input or output count differs from
   ''' NbAudioIns or NbAudioOuts; it resets enable states, clears every check box, resets selections
   ''' and rebuilds the output lists. The second loads each enabled GPO's stored function, output
   ''' and input mask into its row.
   ''' </summary>
   Private Sub UpdCtrls()
      ' ##################################################################################
      ' Description : Update the controls
      '
      ' Parameters  : None
      '
      ' Return      : None
      '
      ' ##################################################################################
      Dim bTemp As Boolean
      Dim bTemp2 As Boolean
      Dim nTemp As Integer
      Dim byTemp As Byte
      Dim byTemp2 As Byte
      Dim byTemp4 As Byte

      ' Ins Enable Management
      If (Main.CurrMatrixParams.m_tConfig.m_tNbAudioIns <> NbAudioIns) Or (Main.CurrMatrixParams.m_tConfig.m_tNbAudioOuts <> NbAudioOuts) Then
         ' Update new Nb of objects
         NbAudioIns = Main.CurrMatrixParams.m_tConfig.m_tNbAudioIns
         NbAudioOuts = Main.CurrMatrixParams.m_tConfig.m_tNbAudioOuts

         ' Input enable states come from the config; all check boxes are cleared here, and the
         ' second phase sets them again from the stored masks.
         For byTemp = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
            bTemp = Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(byTemp)

            If (m_tInLbl(byTemp).Enabled <> bTemp) Then
               m_tInLbl(byTemp).Enabled = bTemp
            End If

            If (m_tInNameLbl(byTemp).Enabled <> bTemp) Then
               m_tInNameLbl(byTemp).Enabled = bTemp
            End If

            For byTemp2 = 0 To XX3XXX_NB_MAX_GPOS - 1
               If (m_tInChk(byTemp2, byTemp).Checked) Then
                  m_tInChk(byTemp2, byTemp).Checked = False
               End If

               If (m_tInChk(byTemp2, byTemp).Enabled <> bTemp) Then
                  m_tInChk(byTemp2, byTemp).Enabled = bTemp
               End If
            Next byTemp2

            If Not bTemp Then
               m_tInNameLbl(byTemp).Text = ""
            End If
         Next byTemp

         For byTemp = 0 To XX3XXX_NB_MAX_GPOS - 1
            bTemp = Main.CurrMatrixParams.m_tConfig.m_tGPOsEnable(byTemp)

            If (m_tGPOLbl(byTemp).Enabled <> bTemp) Then
               m_tGPOLbl(byTemp).Enabled = bTemp
            End If

            If (m_tFuncCmb(byTemp).Enabled <> bTemp) Then
               m_tFuncCmb(byTemp).Enabled = bTemp
            End If

            If (m_tOutCmb(byTemp).Enabled <> bTemp) Then
               m_tOutCmb(byTemp).Enabled = bTemp
            End If

            ' Dont forget to reset the functions
            ' Because SelectedIndexChanged is triggered if the same func selected

            m_nCurrFuncCodes(byTemp) = -1
            ' With the stored index also -1, this reset returns early in the handler. It also
            ' makes every enabled GPO differ from its stored function index in the second phase,
            ' so that phase reapplies each row's selection and enable states.
            m_tFuncCmb(byTemp).SelectedIndex = -1

            ' The Out Combo is a special case we must reset it at -1 and clear items
            m_tOutCmb(byTemp).SelectedIndex = -1
            ' Output lists are emptied for every GPO and refilled only for enabled ones, so a
            ' disabled GPO's output combo stays empty.
            m_tOutCmb(byTemp).Items.Clear()

            If Not Main.CurrMatrixParams.m_tConfig.m_tGPOsEnable(byTemp) Then
               ' Dont forget to reset the Chk Boxes
               For byTemp2 = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
                  If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(byTemp2) Then
                     Continue For
                  End If
                  If (m_tInChk(byTemp, byTemp2).Enabled) Then
                     m_tInChk(byTemp, byTemp2).Enabled = False
                  End If
               Next byTemp2

               Continue For
            Else
               ' Adds one entry per enabled output, limited by XX3XXX_NB_MAX_GPOS, as bare
               ' numbered text; UpdCtrlsNamesValues later appends the names.
               For nTemp = 0 To XX3XXX_NB_MAX_GPOS - 1
                  If Not Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nTemp) Then
                     Continue For
                  End If
                  m_tOutCmb(byTemp).Items.Add(Translations.m_sOut_i_Txt.Replace("%sOutIndex%", CStr(nTemp + 1)))
               Next nTemp

            End If
         Next byTemp
      End If


      For byTemp = 0 To XX3XXX_NB_MAX_GPOS - 1
         If Not Main.CurrMatrixParams.m_tConfig.m_tGPOsEnable(byTemp) Then
            Continue For
         End If

         ' Converts the stored function code and output number into a function index (byTemp2) and
         ' an output index (nTemp, -1 when there is no function).
         ConvertFuncCodeToIndexes(Main.CurrMatrixParams.m_tGPOs(byTemp).m_tFuncCode, Main.CurrMatrixParams.m_tGPOs(byTemp).m_nOutNum, byTemp2, nTemp, Nothing)
         If m_tFuncCmb(byTemp).SelectedIndex <> byTemp2 Then
            ' Storing the index before selecting it makes the handler return early, which keeps it
            ' from forcing output 0 and clearing the check boxes just loaded.
            m_nCurrFuncCodes(byTemp) = byTemp2

            m_tFuncCmb(byTemp).SelectedIndex = byTemp2

            ' Function index 0 means no function: the output is deselected and disabled, and the
            ' check boxes of enabled inputs are disabled.
            If (m_tFuncCmb(byTemp).SelectedIndex = 0) Then
               m_tOutCmb(byTemp).SelectedIndex = -1

               If (m_tOutCmb(byTemp).Enabled) Then
                  m_tOutCmb(byTemp).Enabled = False
               End If

               For byTemp4 = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
                  If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(byTemp4) Then
                     Continue For
                  End If
                  If (m_tInChk(byTemp, byTemp4).Enabled) Then
                     m_tInChk(byTemp, byTemp4).Enabled = False
                  End If
               Next byTemp4
            Else
               If Not m_tOutCmb(byTemp).Enabled Then
                  m_tOutCmb(byTemp).Enabled = True
               End If

               For byTemp4 = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
                  If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(byTemp4) Then
                     Continue For
                  End If
                  If Not m_tInChk(byTemp, byTemp4).Enabled Then
                     m_tInChk(byTemp, byTemp4).Enabled = True
                  End If
               Next byTemp4
            End If
         End If

         ' The output selection is reapplied on every call, even when the function index did not
         ' change, so a device-side output change shows up; an index of -1 clears it.
         If (m_tOutCmb(byTemp).SelectedIndex <> nTemp) Then
            m_tOutCmb(byTemp).SelectedIndex = nTemp
         End If

         For byTemp4 = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
            If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(byTemp4) Then
               Continue For
            End If
            ' Bit byTemp4 of the stored mask drives input byTemp4's check box; mask 5 checks
            ' inputs 0 and 2.
            bTemp2 = Convert.ToBoolean((Main.CurrMatrixParams.m_tGPOs(byTemp).m_nInsNum And (1 << byTemp4)))
            If (m_tInChk(byTemp, byTemp4).Checked <> bTemp2) Then
               m_tInChk(byTemp, byTemp4).Checked = bTemp2
            End If
         Next byTemp4
      Next byTemp
   End Sub

   ''' <summary>
   ''' Apply is disabled while the host system type is the multi-DN supervision type and enabled for
   ''' any other; the Enabled state is written only when it changes.
   ''' </summary>
   Private Sub UpdCtrlsHostSystem()
      If (Main.CurrHostSystemType = DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION) Then
         ' Disabled dans NT
         If m_btnApply.Enabled Then
            m_btnApply.Enabled = False
         End If
      Else
         If Not m_btnApply.Enabled Then
            m_btnApply.Enabled = True
         End If
      End If
   End Sub

   ' #####################################
   ' Events management
   ' #####################################

   Private Sub m_tFuncCmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
      ' The row index comes from the Tag set in InitCtrls.
      Dim tempCB As ComboBox = CType(sender, ComboBox)
      Dim gpoInit As Byte = Convert.ToByte(tempCB.Tag)

      ' An index equal to the one stored means the change came from UpdCtrls, or repeats the
      ' current choice, so nothing is reset.
      If (m_tFuncCmb(gpoInit).SelectedIndex = m_nCurrFuncCodes(gpoInit)) Then
         Return
      End If

      ' Choosing no function clears the output, then unchecks and disables every check box in the
      ' row, including those of disabled inputs.
      If (m_tFuncCmb(gpoInit).SelectedIndex = 0) Then
         m_tOutCmb(gpoInit).SelectedIndex = -1

         If (m_tOutCmb(gpoInit).Enabled) Then
            m_tOutCmb(gpoInit).Enabled = False
         End If

         For byTemp As Byte = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
            If (m_tInChk(gpoInit, byTemp).Checked) Then
               m_tInChk(gpoInit, byTemp).Checked = False
            End If

            If (m_tInChk(gpoInit, byTemp).Enabled) Then
               m_tInChk(gpoInit, byTemp).Enabled = False
            End If
         Next byTemp
      Else
         ' Choosing a function selects the first output entry when the list has any, and starts
         ' the row with no inputs checked.
         If (m_tOutCmb(gpoInit).Items.Count > 0) Then
            m_tOutCmb(gpoInit).SelectedIndex = 0
         End If

         If (m_tOutCmb(gpoInit).Enabled = False) Then
            m_tOutCmb(gpoInit).Enabled = True
         End If

         For byTemp As Byte = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
            If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(byTemp) Then
               Continue For
            End If
            If (m_tInChk(gpoInit, byTemp).Checked) Then
               m_tInChk(gpoInit, byTemp).Checked = False
            End If

            If Not m_tInChk(gpoInit, byTemp).Enabled Then
               m_tInChk(gpoInit, byTemp).Enabled = True
            End If
         Next byTemp

         ' Rewrites the output entry texts with names, which applies only to rows whose function
         ' index is above 0, as this one now is.
         UpdCtrlsNamesValues()
      End If

      ' Records the new index so a later event carrying the same index is ignored.
      m_nCurrFuncCodes(gpoInit) = CShort(m_tFuncCmb(gpoInit).SelectedIndex)
   End Sub

   ''' <summary>
   ''' Reloads the rows from CurrMatrixParams, dropping edits not yet applied; when connected, this
   ''' is refused while g_bActionInProgr is set.
   ''' </summary>
   Private Sub m_btnReset_Click(ByVal sender As Object, ByVal e As EventArgs)
      ' ##################################################################################
      ' Description : Reset button event handler
      '
      ' Parameters  : sender: object that generates the event
      '               e     : arguments of the events
      '
      ' Return      : None
      '
      ' ##################################################################################
      If Not Main.g_bConnected Then
         UpdCtrls()
         Return
      End If

      ' If the driver is already configuring the unit rejects the request
      If (Main.g_bActionInProgr) Then
         Return
      End If

      ' update the interface
      UpdCtrls()
   End Sub

   ''' <summary>
   ''' Applies the rows of enabled GPOs. Offline, the values go straight into CurrMatrixParams.
   ''' Online, polling is stopped and g_bActionInProgr is held while each changed GPO is sent; the
   ''' stored copy is updated only for GPOs that were accepted, and polling restarts at the end.
   ''' </summary>
   Private Sub m_btnApply_Click(ByVal sender As Object, ByVal e As EventArgs)
      ' ##################################################################################
      ' Description : Apply button event handler
      '
      ' Parameters  : sender: object that generates the event
      '               e     : arguments of the events
      '
      ' Return      : None
      '
      ' ##################################################################################
      Dim bCycleRes As Boolean = False
      Dim bActRes As Boolean = False
      Dim byTemp As Byte
      Dim byFuncCode As Byte
      Dim byInsNum As Byte
      Dim byOutNum As Byte

      ' Offline treatment
      If Not Main.g_bConnected Then
         For byTemp = 0 To XX3XXX_NB_MAX_GPOS - 1
            If Not Main.CurrMatrixParams.m_tConfig.m_tGPOsEnable(byTemp) Then
               Continue For
            End If

            Main.CurrMatrixParams.m_tGPOs(byTemp).m_tFuncCode = ConvertFuncIndexToCode(m_tFuncCmb(byTemp).SelectedIndex, m_tOutCmb(byTemp).SelectedIndex)
            ' The mask is rebuilt from zero for every GPO, so unchecked inputs leave their bits
            ' clear.
            Main.CurrMatrixParams.m_tGPOs(byTemp).m_nInsNum = 0
            For byInsNum = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
               If m_tInChk(byTemp, byInsNum).Checked Then
                  Main.CurrMatrixParams.m_tGPOs(byTemp).m_nInsNum = CType(Main.CurrMatrixParams.m_tGPOs(byTemp).m_nInsNum + ((1 << byInsNum)), Byte)
               End If
            Next byInsNum
            Main.CurrMatrixParams.m_tGPOs(byTemp).m_nOutNum = ConvertOutNumIndexToNum(m_tOutCmb(byTemp).SelectedIndex)
         Next byTemp

         UpdCtrls()
         Return
      End If

      ' If the driver is already configuring the unit rejects the request
      If Main.g_bActionInProgr Then
         Return
      End If

      ' Stop Polling
      StopPolling()

      ' Indicates GUI action
      Main.g_bActionInProgr = True

      ' Disabled GPOs are skipped and are never sent.
      For byTemp = 0 To XX3XXX_NB_MAX_GPOS - 1
         If Not Main.CurrMatrixParams.m_tConfig.m_tGPOsEnable(byTemp) Then
            Continue For
         End If

         bCycleRes = False
         ' The function code depends on both combos, so a function with no output selected is sent
         ' as code 0.
         byFuncCode = CType(ConvertFuncIndexToCode(m_tFuncCmb(byTemp).SelectedIndex, m_tOutCmb(byTemp).SelectedIndex), Byte)
         byInsNum = 0
         ' byOutNum serves here as the input loop counter; it is overwritten with the output
         ' number just after the loop.
         For byOutNum = 0 To XX3XXX_NB_MAX_AUDIO_INPUTS - 1
            If m_tInChk(byTemp, byOutNum).Checked Then
               ' Input i sets bit i, so checking inputs 1 and 3 gives 1 + 4 = 5. Each bit is added
               ' once, so the sum equals a bitwise Or. The Byte conversion holds only while
               ' XX3XXX_NB_MAX_AUDIO_INPUTS is at most 8.
               byInsNum = CType(byInsNum + ((1 << byOutNum)), Byte)
            End If
         Next byOutNum
         byOutNum = ConvertOutNumIndexToNum(m_tOutCmb(byTemp).SelectedIndex)

         ' Only GPOs whose code, output number or input mask differs from the stored copy are
         ' sent, so an unchanged row costs no driver call.
         If (byFuncCode <> Main.CurrMatrixParams.m_tGPOs(byTemp).m_tFuncCode) Or (byOutNum <> Main.CurrMatrixParams.m_tGPOs(byTemp).m_nOutNum) Or (byInsNum <> Main.CurrMatrixParams.m_tGPOs(byTemp).m_nInsNum) Then
            bCycleRes = True
         Else
            Continue For
         End If

         If bCycleRes Then
            ' On failure the stored copy keeps its old values, and the UpdCtrls call after the
            ' loop resets the failed rows' controls to them.
            If (SetGPOConfig(byTemp, byFuncCode, byInsNum, byOutNum) = True) Then
               Main.CurrMatrixParams.m_tGPOs(byTemp).m_tFuncCode = CType(byFuncCode, GPO_FUNCTION_CODE_T)
               Main.CurrMatrixParams.m_tGPOs(byTemp).m_nInsNum = byInsNum
               Main.CurrMatrixParams.m_tGPOs(byTemp).m_nOutNum = byOutNum
            Else
               bActRes = True
            End If
         End If
      Next byTemp

      ' The flag is cleared before the controls are refreshed and polling restarts, so Reset and
      ' Apply are accepted again.
      Main.g_bActionInProgr = False

      If bActRes Then
         UpdCtrls()
      End If

      ' restart Polling
      StartPolling()
   End Sub

   ''' <summary>
   ''' Handles the GPO config request here and passes every other request type to the base class,
   ''' which also handles the com error result.
   ''' </summary>
   Protected Overrides Function ExecCurrReq() As Boolean
      ' ##################################################################################
      ' Description : Runs the current polling request; GPOs changed on the device update
      '               the stored config and the controls
      '
      ' Return      : False on a com failure
      '
      ' ##################################################################################
      Select Case CurrReqType
         Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_GPOS_CONFIG
            ' The first element of each buffer is passed by reference as the place to receive the
            ' whole table; a failed read returns False without touching CurrMatrixParams.
            If Not GetGPOsConfig(_tabFuncCode(0), _tabInNum(0), _tabOutNum(0)) Then Return False

            ' The flag is cleared on every poll, so it reflects only this read; each GPO, enabled
            ' or not, whose values differ is copied into CurrMatrixParams.
            _bIsGPOsConfigModified = False
            For byTemp As Byte = 0 To XX3XXX_NB_MAX_GPOS - 1
               If (_tabFuncCode(byTemp) <> Main.CurrMatrixParams.m_tGPOs(byTemp).m_tFuncCode) Or (_tabOutNum(byTemp) <> Main.CurrMatrixParams.m_tGPOs(byTemp).m_nOutNum) Or (_tabInNum(byTemp) <> Main.CurrMatrixParams.m_tGPOs(byTemp).m_nInsNum) Then
                  Main.CurrMatrixParams.m_tGPOs(byTemp).m_tFuncCode = CType(_tabFuncCode(byTemp), GPO_FUNCTION_CODE_T)
                  Main.CurrMatrixParams.m_tGPOs(byTemp).m_nInsNum = _tabInNum(byTemp)
                  Main.CurrMatrixParams.m_tGPOs(byTemp).m_nOutNum = _tabOutNum(byTemp)
                  _bIsGPOsConfigModified = True
               End If
            Next byTemp

            ' update the interface
            If _bIsGPOsConfigModified Then UpdCtrls()
         Case Else
            If Not MyBase.ExecCurrReq() Then Return False
            ' After the base request, a set IsSeqModif makes this re-evaluate the Apply button
            ' against Main.CurrHostSystemType.
            If IsSeqModif Then UpdCtrlsHostSystem()
      End Select
      Return True
   End Function

#End Region

End Class ' End Class CTabGPOs
