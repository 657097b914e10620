' Builds and runs the GPIs tab: eight rows, each pairing a GPI with a function (none, an audio
' input, day/night or mute) and a target that is either an audio output or one of sixteen groups.
' InitCtrls creates and lays out every control once, and the other methods index those control
' arrays, so it must run first. TabEnter fills the lists from Main.CurrMatrixParams and, when
' connected, starts polling. UpdCtrls turns stored protocol codes into combo selections through
' ConvertFuncCodeToIndexes. Apply converts selections back with ConvertFuncIndexToCode and
' ConvertOutNumIndexToNum, and ExecCurrReq copies polled device changes into Main.CurrMatrixParams
' before refreshing the controls.
Option Strict On
Option Explicit On

Imports Common
Imports Common.Misc
Imports Common.XX3XXXDefs

Partial Public Class CTabGPIs : Inherits CTabPolling

   Private m_tFuncLbl As Windows.Forms.Label
   Private m_tOutLbl As Windows.Forms.Label
   ''' <summary>
   ''' Per-GPI controls indexed 0 to 7 (GPI number minus one); each function combo's Tag holds the
   ''' same index so one shared selection handler can find its row.
   ''' </summary>
   Private m_tGPILbl(7) As Windows.Forms.Label
   Private m_tFuncCmb(7) As Windows.Forms.ComboBox
   Private m_tOutCmb(7) As Windows.Forms.ComboBox
   Private m_btnReset As Windows.Forms.Button
   Private m_btnApply As Windows.Forms.Button

   ''' <summary>
   ''' Function combo index last recorded per GPI; m_tFuncCmb_SelectedIndexChanged compares the new
   ''' selection against it and returns early when they match, and UpdCtrls writes -1 or the
   ''' previous index into it on purpose before changing a selection.
   ''' </summary>
   Private m_nCurrFuncCodes(7) As Short

   ''' <summary>
   ''' Receive buffers for the GetGPIsConfig poll in ExecCurrReq, holding one function code and one
   ''' output or group number per GPI; the driver is given the first element of each, and all eight
   ''' entries are then compared.
   ''' </summary>
   Private _tabFuncCode(7) As Byte
   Private _tabOutNum(7) As Byte

   ''' <summary>
   ''' Raised by ExecCurrReq when any polled GPI differs from Main.CurrMatrixParams; it alone
   ''' decides whether the controls are refreshed after that poll.
   ''' </summary>
   Private _bIsGPIsConfigModified As Boolean = False
   '
   Public Sub New(ByVal p_tLanguage As GlobalDefs.LANGUAGE_T)

      ' Registers the tab with its module index and language before the polling timer's ticks are
      ' routed to OnPollingTimerElapsed; StartPolling is called from TabEnter and
      ' m_btnApply_Click.
      Initialize(Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GPIS, p_tLanguage)

      AddHandler PollingTimer.Tick, AddressOf OnPollingTimerElapsed

   End Sub
   '
   ' ============================================================
   ' NAME: InitCtrls
   '
   Public Sub InitCtrls()

      ' Layout uses three columns (GPI label, function combo, output/group combo) and one row per
      ' GPI, all sized from measured text in GLOBAL_DEF_FONT rather than fixed sizes, so
      ' translated strings change the geometry.
      Dim tFuncLblSize As SizeF
      Dim tOutLblSize As SizeF
      Dim tStaticTextSize As SizeF
      Dim tTxtSize As SizeF
      Dim tOutTxtSize As SizeF
      Dim tGroupTxtSize As SizeF
      Dim tBtnTxtSize As SizeF
      Dim nTmpHeight As Integer
      Dim nTmpWidth As Integer

      Dim nFuncLblHeight As Integer
      Dim nFuncLblWidth As Integer
      Dim nOutLblHeight As Integer
      Dim nOutLblWidth As Integer
      Dim nStaticTextHeight As Integer
      Dim nStaticTextWidth As Integer
      Dim nFuncCmbHeight As Integer
      Dim nFuncCmbWidth As Integer
      Dim nOutCmbHeight As Integer
      Dim nOutCmbWidth As Integer
      Dim nCmbBoxHeight As Integer
      Dim nCmbBoxWidth As Integer
      Dim nMaxBtn_Height As Integer
      Dim nMaxBtn_Width As Integer
      Dim nRowHeight As Integer
      Dim nOffsetYCmb As Integer
      Dim nLblHeight As Integer
      Dim nOffsetYStaticText As Integer
      Dim nOffsetYLbl As Integer
      Dim nFuncCmbColWidth As Integer
      Dim nCmbLeft_FuncCol As Integer
      Dim nOutCmbColWidth As Integer
      Dim nCmbLeft_OutCol As Integer
      Dim nFuncLblColWidth As Integer
      Dim nLblLeft_FuncCol As Integer
      Dim nOutLblColWidth As Integer
      Dim nLblLeft_OutCol As Integer
      Dim nStaticTextColWidth As Integer
      Dim nPosXFuncLbl As Integer
      Dim nPosYFuncLbl As Integer
      Dim nPosXOutLbl As Integer
      Dim nPosYOutLbl As Integer
      Dim nPosYStaticText As Integer
      Dim nPosXFuncCmb As Integer
      Dim nPosYFuncCmb As Integer
      Dim nPosXOutCmb As Integer
      Dim nPosYOutCmb As Integer
      Dim nPosY As Integer = 0
      Dim GPIs_nbr As Byte

      ' Column header texts are set at creation because their measured sizes drive the column
      ' widths below.
      m_tFuncLbl = New Windows.Forms.Label

      m_tFuncLbl.AutoSize = False
      m_tFuncLbl.FlatStyle = Windows.Forms.FlatStyle.System
      m_tFuncLbl.TextAlign = ContentAlignment.MiddleCenter
      m_tFuncLbl.BorderStyle = BorderStyle.None
      m_tFuncLbl.Text = Translations.m_sFunctionTxt

      m_tOutLbl = New Windows.Forms.Label

      m_tOutLbl.AutoSize = False
      m_tOutLbl.FlatStyle = Windows.Forms.FlatStyle.System
      m_tOutLbl.TextAlign = ContentAlignment.MiddleCenter
      m_tOutLbl.BorderStyle = BorderStyle.None
      m_tOutLbl.Text = Translations.m_sOutGroupTxt

      For GPIs_nbr = 0 To 7

         m_tGPILbl(GPIs_nbr) = New Windows.Forms.Label

         m_tGPILbl(GPIs_nbr).AutoSize = False
         m_tGPILbl(GPIs_nbr).FlatStyle = Windows.Forms.FlatStyle.System
         m_tGPILbl(GPIs_nbr).TextAlign = ContentAlignment.MiddleCenter
         m_tGPILbl(GPIs_nbr).BorderStyle = BorderStyle.None
         ' GPI labels show 1-based numbers, so row 0 reads as GPI 1 after the placeholder is
         ' replaced.
         m_tGPILbl(GPIs_nbr).Text = Translations.m_sGPITxt.Replace("%sGPIIndex%", (GPIs_nbr + 1).ToString)

         m_tFuncCmb(GPIs_nbr) = New Windows.Forms.ComboBox

         m_tFuncCmb(GPIs_nbr).AutoSize = False
         m_tFuncCmb(GPIs_nbr).DrawMode = DrawMode.Normal
         m_tFuncCmb(GPIs_nbr).FlatStyle = Windows.Forms.FlatStyle.System
         m_tFuncCmb(GPIs_nbr).Sorted = False
         ' DropDownList restricts the user to listed entries, which the index arithmetic in the
         ' Convert functions relies on.
         m_tFuncCmb(GPIs_nbr).DropDownStyle = ComboBoxStyle.DropDownList
         ' The row index stored here is read back by m_tFuncCmb_SelectedIndexChanged to find the
         ' matching output combo.
         m_tFuncCmb(GPIs_nbr).Tag = GPIs_nbr

         m_tOutCmb(GPIs_nbr) = New Windows.Forms.ComboBox

         m_tOutCmb(GPIs_nbr).AutoSize = False
         m_tOutCmb(GPIs_nbr).DrawMode = DrawMode.Normal
         m_tOutCmb(GPIs_nbr).FlatStyle = Windows.Forms.FlatStyle.System
         m_tOutCmb(GPIs_nbr).Sorted = False
         m_tOutCmb(GPIs_nbr).DropDownStyle = ComboBoxStyle.DropDownList

      Next

      m_btnReset = New Windows.Forms.Button
      m_btnReset.UseVisualStyleBackColor = True
      m_btnReset.TextAlign = ContentAlignment.MiddleCenter
      m_btnReset.Text = Translations.m_sResetTxt
      ' Button handlers are attached at creation; the function combo handlers are attached later
      ' in the placement loop.
      AddHandler m_btnReset.Click, AddressOf m_btnReset_Click

      m_btnApply = New Windows.Forms.Button
      m_btnApply.UseVisualStyleBackColor = True
      m_btnApply.TextAlign = ContentAlignment.MiddleCenter
      m_btnApply.Text = Translations.m_sApplyTxt
      AddHandler m_btnApply.Click, AddressOf m_btnApply_Click

      ' Get the size of the column labels and of the GPI labels
      tFuncLblSize = Main.g_tGraphics.MeasureString(m_tFuncLbl.Text, GlobalConsts.GLOBAL_DEF_FONT)
      ' Each measured size is truncated and given 2 pixels of slack, e.g. a width of 57.8 becomes
      ' 57 + 2 = 59.
      nFuncLblHeight = CInt(Fix(tFuncLblSize.Height) + 2)
      nFuncLblWidth = CInt(Fix(tFuncLblSize.Width) + 2)
      tOutLblSize = Main.g_tGraphics.MeasureString(m_tOutLbl.Text, GlobalConsts.GLOBAL_DEF_FONT)
      nOutLblHeight = CInt(Fix(tOutLblSize.Height) + 2)
      nOutLblWidth = CInt(Fix(tOutLblSize.Width) + 2)
      ' The GPI 8 label is measured as the sample for every row's label size.
      tStaticTextSize = Main.g_tGraphics.MeasureString(m_tGPILbl(7).Text, GlobalConsts.GLOBAL_DEF_FONT)
      nStaticTextHeight = CInt(Fix(tStaticTextSize.Height) + 2)
      nStaticTextWidth = CInt(Fix(tStaticTextSize.Width) + 2)

      ' Initialize variables
      tTxtSize = New SizeF(0, 0)
      nTmpHeight = 0
      nTmpWidth = 0

      ' Get the size of the Func Combo Box items
      tTxtSize = Main.g_tGraphics.MeasureString(Translations.m_sGPIsFuncNoneTxt, GlobalConsts.GLOBAL_DEF_FONT)
      ' nTmpHeight and nTmpWidth keep the running maximum over the four kinds of function entry.
      nTmpHeight = CInt(Math.Max(nTmpHeight, Fix(tTxtSize.Height) + 2))
      nTmpWidth = CInt(Math.Max(nTmpWidth, Fix(tTxtSize.Width) + 2))

      ' The input entry is measured with index 8 and a seven-character placeholder name instead of
      ' the real input names.
      tTxtSize = Main.g_tGraphics.MeasureString(Translations.m_sGPIsFuncSelectIn_i_Txt.Replace("%sInIndex%", CByte(8).ToString).Replace("%sInName%", "XXXXXXX"), GlobalConsts.GLOBAL_DEF_FONT)
      nTmpHeight = CInt(Math.Max(nTmpHeight, Fix(tTxtSize.Height) + 2))
      nTmpWidth = CInt(Math.Max(nTmpWidth, Fix(tTxtSize.Width) + 2))

      tTxtSize = Main.g_tGraphics.MeasureString(Translations.m_sGPIsFuncDayNightTxt, GlobalConsts.GLOBAL_DEF_FONT)
      nTmpHeight = CInt(Math.Max(nTmpHeight, Fix(tTxtSize.Height) + 2))
      nTmpWidth = CInt(Math.Max(nTmpWidth, Fix(tTxtSize.Width) + 2))

      tTxtSize = Main.g_tGraphics.MeasureString(Translations.m_sGPIsFuncMuteTxt, GlobalConsts.GLOBAL_DEF_FONT)
      nTmpHeight = CInt(Math.Max(nTmpHeight, Fix(tTxtSize.Height) + 2))
      nTmpWidth = CInt(Math.Max(nTmpWidth, Fix(tTxtSize.Width) + 2))

      ' Set new item height values
      m_tFuncCmb(0).ItemHeight = nTmpHeight
      nFuncCmbHeight = m_tFuncCmb(0).Height
      ' The closed box gets 25 pixels beyond the widest entry text, e.g. 130 becomes 155; the
      ' drop-down keeps the bare text width.
      nFuncCmbWidth = nTmpWidth + 25

      ' Get the size of one "Out" index 
      tOutTxtSize = Main.g_tGraphics.MeasureString(Translations.m_sOut_i_Txt.Replace("%sOutIndex%", CByte(16).ToString) + " (XXXXXXXX)", GlobalConsts.GLOBAL_DEF_FONT)

      ' Get the size of one "Group" index 
      tGroupTxtSize = Main.g_tGraphics.MeasureString(Translations.m_sGroup_i_Txt.Replace("%sGroupIndex%", CByte(16).ToString) + " (XXXXXXXX)", GlobalConsts.GLOBAL_DEF_FONT)

      ' Get Out Combo Box max item size
      nOutCmbHeight = CInt(Math.Max(Fix(tOutTxtSize.Height) + 2, Fix(tGroupTxtSize.Height) + 2))
      nOutCmbWidth = CInt(Math.Max(Fix(tOutTxtSize.Width) + 2, Fix(tGroupTxtSize.Width) + 2))

      ' Set new item height values
      m_tOutCmb(0).ItemHeight = nOutCmbHeight
      nCmbBoxHeight = m_tOutCmb(0).Height
      nCmbBoxWidth = nOutCmbWidth + 25

      ' Get button size
      tBtnTxtSize = Main.g_tGraphics.MeasureString(m_btnReset.Text, GlobalConsts.GLOBAL_DEF_FONT)
      ' Both buttons get the larger of the two measured sizes, widened by 20 and heightened by 10
      ' pixels, so they end up identical in size.
      nMaxBtn_Width = CInt(Fix(tBtnTxtSize.Width) + 20)
      nMaxBtn_Height = CInt(Fix(tBtnTxtSize.Height) + 10)
      tBtnTxtSize = Main.g_tGraphics.MeasureString(m_btnApply.Text, GlobalConsts.GLOBAL_DEF_FONT)
      nMaxBtn_Width = CInt(Math.Max(nMaxBtn_Width, Fix(tBtnTxtSize.Width) + 20))
      nMaxBtn_Height = CInt(Math.Max(nMaxBtn_Height, Fix(tBtnTxtSize.Height) + 10))

      ' Row height is the highest of the GPI label and the combo boxes
      nRowHeight = Math.Max(nStaticTextHeight, nFuncCmbHeight)
      nRowHeight = Math.Max(nRowHeight, nCmbBoxHeight)

      nOffsetYCmb = nRowHeight + 10

      ' Width of the FUNC column
      nFuncCmbColWidth = Math.Max(nFuncLblWidth, nFuncCmbWidth)

      nCmbLeft_FuncCol = nFuncCmbColWidth + 10

      ' Width of the OUT column
      nOutCmbColWidth = Math.Max(nOutLblWidth, nCmbBoxWidth)

      ' The output column starts one function-column width plus 10 pixels to the right of the
      ' function column.
      nCmbLeft_OutCol = nOutCmbColWidth + 10

      ' Height of the column labels
      nLblHeight = Math.Max(nFuncLblHeight, nOutLblHeight)

      nOffsetYStaticText = nLblHeight + 10

      ' These repeat the combo column widths, so nLblLeft_FuncCol equals nCmbLeft_FuncCol and the
      ' output header stays aligned with the output combos.
      nFuncLblColWidth = Math.Max(nFuncLblWidth, nFuncCmbWidth)

      nLblLeft_FuncCol = nFuncLblColWidth + 10

      nOutLblColWidth = Math.Max(nOutLblWidth, nCmbBoxWidth)

      nLblLeft_OutCol = nOutLblColWidth + 10

      ' Width of the GPI column
      nStaticTextColWidth = nStaticTextWidth + 10

      nOffsetYLbl = nRowHeight + 10

      ' Center the column labels
      nPosXFuncLbl = 0
      nPosYFuncLbl = 0

      ' Items narrower or shorter than their cell are centred, e.g. a 60-pixel header in a
      ' 120-pixel column is shifted (120 - 60) \ 2 = 30 pixels.
      If nFuncLblWidth < nFuncLblColWidth Then
         nPosXFuncLbl = (nFuncLblColWidth - nFuncLblWidth) \ 2
      End If

      If nFuncLblHeight < nLblHeight Then
         nPosYFuncLbl = (nLblHeight - nFuncLblHeight) \ 2
      End If

      nPosXOutLbl = 0
      nPosYOutLbl = 0

      If nOutLblWidth < nOutLblColWidth Then
         nPosXOutLbl = (nOutLblColWidth - nOutLblWidth) \ 2
      End If

      If nOutLblHeight < nLblHeight Then
         nPosYOutLbl = (nLblHeight - nOutLblHeight) \ 2
      End If

      ' Center the GPI labels in their row
      nPosYStaticText = 0

      If nStaticTextHeight < nRowHeight Then
         nPosYStaticText = (nRowHeight - nStaticTextHeight) \ 2
      End If

      ' Center the Func combo boxes
      nPosXFuncCmb = 0
      nPosYFuncCmb = 0

      If nFuncCmbHeight < nRowHeight Then
         nPosYFuncCmb = (nRowHeight - nFuncCmbHeight) \ 2
      End If

      If nFuncCmbWidth < nFuncCmbColWidth Then
         nPosXFuncCmb = (nFuncCmbColWidth - nFuncCmbWidth) \ 2
      End If

      ' Center the Out combo boxes
      nPosXOutCmb = 0
      nPosYOutCmb = 0

      If nCmbBoxHeight < nRowHeight Then
         nPosYOutCmb = (nRowHeight - nCmbBoxHeight) \ 2
      End If

      If nCmbBoxWidth < nOutCmbColWidth Then
         nPosXOutCmb = (nOutCmbColWidth - nCmbBoxWidth) \ 2
      End If

      m_tFuncLbl.Size = New Size(nFuncLblWidth, nFuncLblHeight)
      ' Function header x is the left margin plus GPI column plus margin plus centring offset; y
      ' is a 10-pixel top margin plus vertical centring.
      m_tFuncLbl.Location = New Point(5 + nStaticTextColWidth + 5 + nPosXFuncLbl, 10 + nPosYFuncLbl)
      Main.tabGPIs.Controls.Add(m_tFuncLbl)

      m_tOutLbl.Size = New Size(nOutLblWidth, nOutLblHeight)
      ' Output header x adds one function column plus its 10-pixel gap.
      m_tOutLbl.Location = New Point(5 + nStaticTextColWidth + nLblLeft_FuncCol + 5 + nPosXOutLbl, 10 + nPosYOutLbl)
      Main.tabGPIs.Controls.Add(m_tOutLbl)

      ' [Top margin] + [Column labels] + [Margin] + [Center position margin]
      nPosY = 5 + nOffsetYStaticText + 5 + nPosYStaticText

      For GPIs_nbr = 0 To 7

         m_tGPILbl(GPIs_nbr).Size = New Size(nStaticTextWidth, nStaticTextHeight)
         ' GPI labels sit at a fixed x of 10, while the vertical centring offset for the first row
         ' is already included in nPosY.
         m_tGPILbl(GPIs_nbr).Location = New Point(10, nPosY)

         Main.tabGPIs.Controls.Add(m_tGPILbl(GPIs_nbr))

         nPosY += nOffsetYLbl

      Next

      nPosY = 5 + nOffsetYStaticText + 5 + nPosYFuncCmb

      For GPIs_nbr = 0 To 7
         ' Every function combo gets the same item height and drop-down width; its list stays
         ' empty until UpdCtrls fills it.
         m_tFuncCmb(GPIs_nbr).ItemHeight = nTmpHeight
         m_tFuncCmb(GPIs_nbr).DropDownWidth = nTmpWidth
         m_tFuncCmb(GPIs_nbr).Size = New Size(nFuncCmbWidth, nFuncCmbHeight)
         m_tFuncCmb(GPIs_nbr).Location = New Point(5 + nStaticTextColWidth + 5 + nPosXFuncCmb, nPosY)
         ' The shared handler is attached here, once per combo; the Tag set above tells it which
         ' row fired.
         AddHandler m_tFuncCmb(GPIs_nbr).SelectedIndexChanged, AddressOf m_tFuncCmb_SelectedIndexChanged
         Main.tabGPIs.Controls.Add(m_tFuncCmb(GPIs_nbr))

         nPosY += nOffsetYCmb
      Next

      nPosY = 5 + nOffsetYStaticText + 5 + nPosYOutCmb

      For GPIs_nbr = 0 To 7
         m_tOutCmb(GPIs_nbr).ItemHeight = nOutCmbHeight
         m_tOutCmb(GPIs_nbr).DropDownWidth = nOutCmbWidth
         m_tOutCmb(GPIs_nbr).Size = New Size(nCmbBoxWidth, nCmbBoxHeight)
         ' Output combo x mirrors the output header x, using the combo column width instead.
         m_tOutCmb(GPIs_nbr).Location = New Point(5 + nStaticTextColWidth + nCmbLeft_FuncCol + 5 + nPosXOutCmb, nPosY)
         Main.tabGPIs.Controls.Add(m_tOutCmb(GPIs_nbr))
         nPosY += nOffsetYCmb
      Next

      m_btnReset.Size = New Size(nMaxBtn_Width, nMaxBtn_Height)
      ' Reset is placed 10 pixels below the last function combo, and Apply 5 pixels to its right
      ' on the same line.
      m_btnReset.Location = New Point(m_tFuncCmb(7).Location.X, m_tFuncCmb(7).Location.Y + m_tFuncCmb(7).Height + 10)
      Main.tabGPIs.Controls.Add(m_btnReset)

      m_btnApply.Size = New Size(nMaxBtn_Width, nMaxBtn_Height)
      m_btnApply.Location = New Point(m_btnReset.Location.X + m_btnReset.Size.Width + 5, m_btnReset.Location.Y)
      Main.tabGPIs.Controls.Add(m_btnApply)

   End Sub
   '
   Public Sub TabEnter()

      Dim bSelectDefault As Boolean = False
      Dim p_tMatrixParams As XX3XXX_PARAMS_T

      ' UpdCtrls goes first because it may rebuild the combo lists that UpdCtrlsNamesValues then
      ' rewrites by position.
      UpdCtrls()
      UpdCtrlsNamesValues()
      UpdCtrlsHostSystem()

      If Main.g_bConnected Then

         ' The communication error count restarts at zero each time the tab is entered while
         ' connected.
         ComErrorCounter = 0

         ' Get the global Matrix params
         p_tMatrixParams = Main.CurrMatrixParams

         ' The sequence is chosen from the matrix type and host system; InitCurrReqType is called
         ' only when bSelectDefault is still False afterwards.
         Call SelectPollingSequence(p_tMatrixParams.m_tProperties.m_tType, Main.CurrHostSystemType, bSelectDefault)

         If Not bSelectDefault Then
            Call Me.PollingSequence.InitCurrReqType()
         End If

         StartPolling()

      End If

   End Sub
   '
   '********************************************************************************
   ' Name:  ConvertOutNumIndexToNum
   ' Descr: Convert the index of a combo box to an output number or a group number
   '********************************************************************************
   '
   Public Shared Function ConvertOutNumIndexToNum(ByVal p_tNbAudioOuts As XX3XXX_NB_AUDIO_OUTS_T, ByVal p_nOutIndex As Integer) As Byte

      ' Returns 0 for no selection (-1), which is what a GPI set to None carries in its output
      ' combo.
      ConvertOutNumIndexToNum = 0

      If p_nOutIndex < 0 Then
         Exit Function
      End If

      ' Positions below the output count are outputs and the next 16 are groups, both returned
      ' 1-based, e.g. with 8 outputs index 3 gives output 4 and index 10 gives group 3.
      If p_nOutIndex >= 0 And p_nOutIndex < p_tNbAudioOuts Then
         ConvertOutNumIndexToNum = CByte(Convert.ToByte(p_nOutIndex) + 1)
      ElseIf (p_nOutIndex >= p_tNbAudioOuts) And (p_nOutIndex < CByte(p_tNbAudioOuts + 16)) Then
         ConvertOutNumIndexToNum = CByte(CByte(Convert.ToByte(p_nOutIndex) - p_tNbAudioOuts) + 1)
      Else
         ' Any other index shows an English debug message and leaves the result at 0.
         Call ShowErrMsgBox(GlobalDefs.LANGUAGE_T.LANGUAGE_EN, "DEBUG ERROR: Invalid Audio Output Index")
      End If

   End Function
   '
   '********************************************************************************
   ' Name:  ConvertFuncIndexToCode
   ' Descr: Convert an interface function index to a protocol code
   '********************************************************************************
   '
   Public Shared Function ConvertFuncIndexToCode(ByVal p_tNbAudioIns As XX3XXX_NB_AUDIO_INS_T, ByVal p_tNbAudioOuts As XX3XXX_NB_AUDIO_OUTS_T, ByVal p_nFuncIndex As Integer, ByVal p_nOutIndex As Integer) As GPI_FUNCTION_CODE_T

      ' Init value
      ConvertFuncIndexToCode = CType(0, GPI_FUNCTION_CODE_T)

      ' Function index 0 (None) keeps code 0 whatever the target and is untouched by the shifts
      ' below.
      If p_nFuncIndex > 0 Then
         ' Check range
         If p_nOutIndex >= 0 And p_nOutIndex < p_tNbAudioOuts Then
            ' For an output target the code starts equal to the combo index; for a group it is
            ' moved to 128 + index - 1, e.g. index 1 gives 128.
            ConvertFuncIndexToCode = CType(CByte(p_nFuncIndex), GPI_FUNCTION_CODE_T)
         ElseIf (p_nOutIndex >= p_tNbAudioOuts) And (p_nOutIndex < CByte(p_tNbAudioOuts + 16)) Then
            ConvertFuncIndexToCode = CType(CByte(p_nFuncIndex + 128 - 1), GPI_FUNCTION_CODE_T)
         Else
            Call ShowErrMsgBox(GlobalDefs.LANGUAGE_T.LANGUAGE_EN, "DEBUG ERROR: Invalid Audio Output Index")
         End If
      End If

      ' With four inputs the list holds None, two input positions 1 and 2, two more at 3 and 4,
      ' then Day/Night and Mute; indexes 3 and 4 become codes 5 and 6, and 5 and 6 become 9 and
      ' 10. The shift is added after the group offset, so a group target at index 5 gives 132 + 4
      ' = 136.
      If p_tNbAudioIns = XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_4 Then
         If p_nFuncIndex > 4 Then
            ConvertFuncIndexToCode = CType(CByte(ConvertFuncIndexToCode + 4), GPI_FUNCTION_CODE_T)
         ElseIf p_nFuncIndex > 2 Then
            ConvertFuncIndexToCode = CType(CByte(ConvertFuncIndexToCode + 2), GPI_FUNCTION_CODE_T)
         End If
      End If

      ' With six inputs only Day/Night and Mute move, from indexes 7 and 8 to codes 9 and 10.
      If p_tNbAudioIns = XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_6 Then
         If p_nFuncIndex > 6 Then
            ConvertFuncIndexToCode = CType(CByte(ConvertFuncIndexToCode + 2), GPI_FUNCTION_CODE_T)
         End If
      End If

   End Function
   '
   '********************************************************************************
   ' Name:  ConvertFuncCodeToIndexes
   ' Descr: Convert a protocol code and output number to the interface indexes (the inverse of
   '        ConvertFuncIndexToCode and ConvertOutNumIndexToNum)
   '********************************************************************************
   '
   Public Shared Sub ConvertFuncCodeToIndexes(ByVal p_tNbAudioIns As XX3XXX_NB_AUDIO_INS_T, ByVal p_tNbAudioOuts As XX3XXX_NB_AUDIO_OUTS_T, ByVal p_tFuncCode As GPI_FUNCTION_CODE_T, ByVal p_nOutNum As Byte, ByRef p_nFuncIndex As Byte, ByRef p_nOutIndex As Integer, ByRef p_tSelectionType As SELECTION_TYPE_T)

      ' The raw code is the starting index; code 0 means None, reported with output index -1 and
      ' no selection type.
      p_nFuncIndex = CByte(p_tFuncCode)
      p_nOutIndex = -1
      p_tSelectionType = SELECTION_TYPE_T.SELECTION_TYPE_NONE
      If p_nFuncIndex = 0 Then Exit Sub

      ' Codes 128 and up target a group, listed after the outputs
      If p_nFuncIndex >= 128 Then
         p_nFuncIndex = CByte(p_nFuncIndex - 128 + 1)
         p_nOutIndex = p_tNbAudioOuts + p_nOutNum - 1
         p_tSelectionType = SELECTION_TYPE_T.SELECTION_TYPE_BY_GROUP
      Else
         ' Output numbers are 1-based, so output 4 maps to combo position 3.
         p_nOutIndex = p_nOutNum - 1
         p_tSelectionType = SELECTION_TYPE_T.SELECTION_TYPE_BY_OUT
      End If

      ' The shorter lists of four and six inputs
      If p_tNbAudioIns = XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_4 Then
         If p_nFuncIndex > 8 Then
            p_nFuncIndex = CByte(p_nFuncIndex - 4)
         ElseIf p_nFuncIndex > 4 Then
            p_nFuncIndex = CByte(p_nFuncIndex - 2)
         End If
      ElseIf p_tNbAudioIns = XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_6 And p_nFuncIndex > 8 Then
         p_nFuncIndex = CByte(p_nFuncIndex - 2)
      End If

   End Sub
   '
   '********************************************************************************
   ' NAME: GetFuncTypeTxt
   ' DESC: Get a function description
   ' RET : - string describing the desired function
   '********************************************************************************
   '
   Public Shared Function GetFuncTypeTxt(ByRef p_tTranslations As Translations, ByVal p_nFuncTypeIndex As Byte) As String

      ' Takes the canonical numbering (0 None, 1 to 8 inputs, 9 Day/Night, 10 Mute), not a combo
      ' position.
      GetFuncTypeTxt = ""

      Select Case p_nFuncTypeIndex

         Case 0 ' NONE
            GetFuncTypeTxt = p_tTranslations.m_sGPIsFuncNoneTxt

         Case 9 ' DAY/NIGHT
            GetFuncTypeTxt = p_tTranslations.m_sGPIsFuncDayNightTxt

         Case 10 ' Mute
            GetFuncTypeTxt = p_tTranslations.m_sGPIsFuncMuteTxt

         Case Else

            ' If audio input [1...8]
            GetFuncTypeTxt = p_tTranslations.m_sGPIsFuncSelectIn_i_Txt.Replace("%sInIndex%", CType(CStr(p_nFuncTypeIndex), String)).Replace("%sInName%", CType(Main.CurrMatrixParams.m_tAudioInputs(p_nFuncTypeIndex - 1).m_sNameDisplayTxt, String))

      End Select

   End Function
   '
   '********************************************************************************
   ' Name:  UpdCtrlsNamesValues
   '********************************************************************************
   '
   Private Sub UpdCtrlsNamesValues()

      ' Only entry texts are rewritten here, never the list length, so the positions written must
      ' already exist from the last rebuild in UpdCtrls.
      Dim sFuncType As String = ""
      Dim sOutGroupTxt As String = ""
      Dim GPIs_nbr As Byte = 0
      Dim FuncComboIndex As Byte = 0
      Dim OutGroupIndex As Byte = 0
      Dim GroupIndex As Byte = 0
      Dim AudIndex As Byte = 0
      Dim AudComboIndex As Byte = 0

      ' All GPIs
      For GPIs_nbr = 0 To 7

         ' If a GPI is disabled then don't update it 
         If Not Main.CurrMatrixParams.m_tConfig.m_tGPIsEnable(GPIs_nbr) Then
            Continue For
         End If

         '====  Update Function combobox 
         FuncComboIndex = 0
         AudComboIndex = 0

         ' For all audio inputs
         For AudIndex = 1 To 8
            ' If an input is disabled then don't update it 
            If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(AudIndex - 1) Then
               Continue For
            End If
            ' Get the appropriate text description for the sound input function
            sFuncType = GetFuncTypeTxt(Me.Translations, AudIndex)

            ' With four inputs, inputs above 2 sit two positions earlier, e.g. input 5 at position
            ' 3 and input 6 at position 4.
            If Main.CurrMatrixParams.m_tConfig.m_tNbAudioIns = XX3XXX_NB_AUDIO_INS_T.XX3XXX_NB_INS_4 And AudIndex > 2 Then
               AudComboIndex = CByte(AudIndex - 2)
            Else
               AudComboIndex = AudIndex
            End If

            ' If combo box entry has changed then update it
            If Not String.Compare(CStr(m_tFuncCmb(GPIs_nbr).Items(AudComboIndex)), sFuncType) = 0 Then
               m_tFuncCmb(GPIs_nbr).Items(AudComboIndex) = sFuncType
               ' FuncComboIndex counts rewritten entries and ends the scan once it reaches the
               ' configured input count; unchanged entries do not add to it.
               FuncComboIndex += CByte(1)
               If FuncComboIndex = Main.CurrMatrixParams.m_tConfig.m_tNbAudioIns Then
                  Exit For
               End If
            End If

         Next

         '====  Update Out Group combobox 
         ' Only update names and values if a function has been selected. If it's set at none then it is useless to update it 
         If m_tFuncCmb(GPIs_nbr).SelectedIndex > 0 Then

            OutGroupIndex = 0

            ' For all audio outputs
            For OutGroupIndex = 0 To CByte(Main.CurrMatrixParams.m_tConfig.m_tNbAudioOuts - 1)
               sOutGroupTxt = Translations.m_sOut_i_Txt.Replace("%sOutIndex%", CType(CStr((OutGroupIndex + 1)), String)) + " (" + CType(Main.CurrMatrixParams.m_tAudioOutputs(OutGroupIndex).m_sNameDisplayTxt, String) + ")"
               ' If combo box entry has changed then update it
               If Not String.Compare(m_tOutCmb(GPIs_nbr).Items(OutGroupIndex).ToString, sOutGroupTxt) = 0 Then
                  m_tOutCmb(GPIs_nbr).Items(OutGroupIndex) = sOutGroupTxt
               End If
            Next

            For GroupIndex = 0 To 15
               sOutGroupTxt = Translations.m_sGroup_i_Txt.Replace("%sGroupIndex%", CType(CStr(GroupIndex + 1), String)) + " (" + CType(Main.CurrMatrixParams.m_tGroups(GroupIndex).m_sNameDisplay, String) + ")"
               ' If combo box entry has changed then update it
               If Not String.Compare(m_tOutCmb(GPIs_nbr).Items(CByte(Main.CurrMatrixParams.m_tConfig.m_tNbAudioOuts + GroupIndex)).ToString, sOutGroupTxt) = 0 Then
                  m_tOutCmb(GPIs_nbr).Items(CByte(Main.CurrMatrixParams.m_tConfig.m_tNbAudioOuts + GroupIndex)) = sOutGroupTxt
               End If

            Next

         End If

      Next

   End Sub
   '
   Private Sub UpdCtrls()

      ' Lists are rebuilt only when the input or output count differs from the cached NbAudioIns
      ' and NbAudioOuts; after that, each enabled GPI's stored code is selected.
      Dim FuncCode As Byte
      Dim OutGroupIndex As Integer
      Dim GPIs_nbr As Byte

      'When the number of inputs or ouputs changes
      If (Main.CurrMatrixParams.m_tConfig.m_tNbAudioIns <> NbAudioIns) Or (Main.CurrMatrixParams.m_tConfig.m_tNbAudioOuts <> NbAudioOuts) Then

         ' The counts are cached before rebuilding, and m_btnApply_Click passes these cached
         ' values to the Convert functions.
         NbAudioIns = Main.CurrMatrixParams.m_tConfig.m_tNbAudioIns
         NbAudioOuts = Main.CurrMatrixParams.m_tConfig.m_tNbAudioOuts

         Dim bGPIsEnable As Boolean

         For i As Byte = 0 To 7

            bGPIsEnable = Main.CurrMatrixParams.m_tConfig.m_tGPIsEnable(i)

            If m_tGPILbl(i).Enabled <> bGPIsEnable Then m_tGPILbl(i).Enabled = bGPIsEnable
            If m_tFuncCmb(i).Enabled <> bGPIsEnable Then m_tFuncCmb(i).Enabled = bGPIsEnable
            If m_tOutCmb(i).Enabled <> bGPIsEnable Then m_tOutCmb(i).Enabled = bGPIsEnable

            m_tFuncCmb(i).Items.Clear()
            ' Recording -1 before setting SelectedIndex to -1 makes the selection handler treat
            ' that change as a no-op.
            m_nCurrFuncCodes(i) = CShort(-1)
            m_tFuncCmb(i).SelectedIndex = -1
            m_tOutCmb(i).Items.Clear()
            m_tOutCmb(i).SelectedIndex = -1

            ' Disabled GPIs are left with empty, disabled combos.
            If Not bGPIsEnable Then Continue For

            ' List order is None, each enabled input, Day/Night, Mute, which is the order
            ' ConvertFuncIndexToCode decodes.
            m_tFuncCmb(i).Items.Add(GetFuncTypeTxt(Me.Translations, CByte(0)))

            For AudioInsIndex As Byte = 0 To 7
               If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(AudioInsIndex) Then Continue For
               m_tFuncCmb(i).Items.Add(GetFuncTypeTxt(Me.Translations, CType(AudioInsIndex + 1, Byte)))
            Next

            ' Add the "Day/Night" and "Mute"
            m_tFuncCmb(i).Items.Add(GetFuncTypeTxt(Me.Translations, CType(9, Byte)))
            m_tFuncCmb(i).Items.Add(GetFuncTypeTxt(Me.Translations, CType(10, Byte)))

            ' Enabled outputs among the 16 possible come first, followed by all 16 groups.
            For OutGroupIndex = 0 To 15
               If Not Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(OutGroupIndex) Then Continue For
               m_tOutCmb(i).Items.Add(Translations.m_sOut_i_Txt.Replace("%sOutIndex%", (OutGroupIndex + 1).ToString) + " (" + Main.CurrMatrixParams.m_tAudioOutputs(OutGroupIndex).m_sNameDisplayTxt + ")")
            Next

            For GroupIndex As Byte = 0 To 15
               m_tOutCmb(i).Items.Add(Translations.m_sGroup_i_Txt.Replace("%sGroupIndex%", (GroupIndex + 1).ToString) + " (" + Main.CurrMatrixParams.m_tGroups(GroupIndex).m_sName + ")")
            Next

         Next

      End If

      ' Update all controls
      For GPIs_nbr = 0 To 7

         If Not Main.CurrMatrixParams.m_tConfig.m_tGPIsEnable(GPIs_nbr) Then
            Continue For
         End If

         Dim tSelectionType As SELECTION_TYPE_T = Nothing

         ' The cached counts decode the stored code into a function position and an output or
         ' group position.
         Call ConvertFuncCodeToIndexes(NbAudioIns, NbAudioOuts, Main.CurrMatrixParams.m_tGPIs(GPIs_nbr).m_tFuncCode, Main.CurrMatrixParams.m_tGPIs(GPIs_nbr).m_nOutNum, FuncCode, OutGroupIndex, tSelectionType)

         ' if the current value is different than the new one then update it
         If (m_tFuncCmb(GPIs_nbr).SelectedIndex <> FuncCode) Then
            ' Storing the old index first guarantees the handler sees a change, so it enables or
            ' disables the output combo and resets its selection to 0 or -1.
            m_nCurrFuncCodes(GPIs_nbr) = CShort(m_tFuncCmb(GPIs_nbr).SelectedIndex)
            m_tFuncCmb(GPIs_nbr).SelectedIndex = FuncCode
         End If

         ' This comes after the function selection because the handler has just reset the output
         ' combo, and this sets it to the stored target.
         If (m_tOutCmb(GPIs_nbr).SelectedIndex <> OutGroupIndex) Then
            m_tOutCmb(GPIs_nbr).SelectedIndex = OutGroupIndex
         End If

      Next GPIs_nbr

   End Sub
   '
   Private Sub UpdCtrlsHostSystem()

      ' Check if the host system type allow modifying such information...
      If Main.CurrHostSystemType = DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION Then
         ' not allowed
         If m_btnApply.Enabled Then
            ' Apply is disabled under the multi-supervision host type and enabled otherwise;
            ' Enabled is written only when it actually changes.
            m_btnApply.Enabled = False
         End If
      Else
         ' allowed
         If Not m_btnApply.Enabled Then
            m_btnApply.Enabled = True
         End If
      End If

   End Sub
   '
   Private Sub m_tFuncCmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

      Dim tCmbBox As ComboBox
      Dim bGPINum As Byte
      tCmbBox = CType(sender, ComboBox)
      ' The row index stored in Tag by InitCtrls identifies which GPI's output combo to adjust.
      bGPINum = Convert.ToByte(tCmbBox.Tag)

      ' Only update if changed else return to avoid being stuck while processing (because this event is fired even when the combobox value has not changed)
      If m_tFuncCmb(bGPINum).SelectedIndex = m_nCurrFuncCodes(bGPINum) Then
         Exit Sub
      Else
         ' If the user set this GPI to "NONE" then grey out the "OUT" combobox and set it's selected value to -1 ('nothing')
         If m_tFuncCmb(bGPINum).SelectedIndex = 0 Then
            ' None clears and disables the target; any other function selects the first target
            ' (position 0) and re-enables the combo.
            m_tOutCmb(bGPINum).SelectedIndex = -1
            If (m_tOutCmb(bGPINum).Enabled = True) Then
               m_tOutCmb(bGPINum).Enabled = False
            End If
         Else
            ' Restore the OutCmbxBox
            m_tOutCmb(bGPINum).SelectedIndex = 0
            If (m_tOutCmb(bGPINum).Enabled = False) Then
               m_tOutCmb(bGPINum).Enabled = True
            End If
         End If
         ' The new index is recorded so the next event with the same selection returns early.
         m_nCurrFuncCodes(bGPINum) = CShort(m_tFuncCmb(bGPINum).SelectedIndex)
      End If

   End Sub
   '
   ' ============================================================
   ' NAME: m_btnReset_Click
   '
   Private Sub m_btnReset_Click(ByVal sender As Object, ByVal e As EventArgs)

      ' Reset reloads the selections from Main.CurrMatrixParams, discarding unapplied edits; while
      ' connected it does nothing when an action is in progress.
      If Not Main.g_bConnected Then

         ' If not connected
         ' Update tab GPIs
         UpdCtrls()

      ElseIf Not Main.g_bActionInProgr Then

         ' Update tab GPIs
         UpdCtrls()

      End If


   End Sub
   '
   ' ============================================================
   ' NAME: m_btnApply_Click
   '
   Private Sub m_btnApply_Click(ByVal sender As Object, ByVal e As EventArgs)

      Dim bGPIsConfigModified As Boolean = False
      Dim bError As Boolean = False
      Dim tFuncCode As Byte
      Dim bOutNum As Byte
      Dim bGPINum As Byte

      If Not Main.g_bConnected Then

         ' Offline, the selections are written straight into Main.CurrMatrixParams and UpdCtrls
         ' then reselects from the stored values.
         For bGPINum = CByte(0) To CByte(7)

            If Not Main.CurrMatrixParams.m_tConfig.m_tGPIsEnable(bGPINum) Then Continue For

            Main.CurrMatrixParams.m_tGPIs(bGPINum).m_tFuncCode = ConvertFuncIndexToCode(NbAudioIns, NbAudioOuts, m_tFuncCmb(bGPINum).SelectedIndex, m_tOutCmb(bGPINum).SelectedIndex)
            Main.CurrMatrixParams.m_tGPIs(bGPINum).m_nOutNum = ConvertOutNumIndexToNum(NbAudioOuts, m_tOutCmb(bGPINum).SelectedIndex)

         Next
         UpdCtrls()

      ElseIf Not Main.g_bActionInProgr Then

         ' Polling stops and g_bActionInProgr is raised so the Reset and Apply handlers stay idle
         ' until the sends finish.
         Dim GPIs_nbr As Byte

         ' Stop Polling
         StopPolling()
         ' Flag the start of the new operation
         Main.g_bActionInProgr = True

         ' Check which GPIs were modified and send them to the matrix
         For GPIs_nbr = 0 To 7

            If Not Main.CurrMatrixParams.m_tConfig.m_tGPIsEnable(GPIs_nbr) Then
               Continue For
            End If

            bGPIsConfigModified = False

            ' Selections are converted to protocol values with the cached counts, so they are
            ' comparable with the stored copy.
            tFuncCode = CByte(ConvertFuncIndexToCode(NbAudioIns, NbAudioOuts, m_tFuncCmb(GPIs_nbr).SelectedIndex, m_tOutCmb(GPIs_nbr).SelectedIndex))
            bOutNum = ConvertOutNumIndexToNum(NbAudioOuts, m_tOutCmb(GPIs_nbr).SelectedIndex)

            ' Only GPIs whose code or number differs from the stored copy are sent.
            If tFuncCode <> CByte(Main.CurrMatrixParams.m_tGPIs(GPIs_nbr).m_tFuncCode) OrElse _
                  bOutNum <> Main.CurrMatrixParams.m_tGPIs(GPIs_nbr).m_nOutNum Then
               bGPIsConfigModified = True
            End If

            ' If it has not, hence we don't have to send it to the matrix...
            If Not bGPIsConfigModified Then
               Continue For
            Else
               If XX3XXXMatrixDriverApi.SetGPIConfig(GPIs_nbr, CType(tFuncCode, GPI_FUNCTION_CODE_T), bOutNum) Then
                  ' Update the history so we can verify in the next properties request any modifications (because the matrix could modifiy the value while we set it)
                  Main.CurrMatrixParams.m_tGPIs(GPIs_nbr).m_tFuncCode = CType(tFuncCode, GPI_FUNCTION_CODE_T)
                  ' After a successful send the stored copy is updated, so the next GPIs poll
                  ' reports a difference only if the device itself changed the value.
                  Main.CurrMatrixParams.m_tGPIs(GPIs_nbr).m_nOutNum = bOutNum
               Else
                  ' On a failed send the stored copy stays as it was, and the loop still tries the
                  ' remaining GPIs.
                  bError = True
               End If
            End If

         Next GPIs_nbr

         ' The flag is cleared before the refresh; after an error, UpdCtrls returns every row to
         ' the stored values, so failed GPIs show their previous setting.
         Main.g_bActionInProgr = False
         If bError Then
            ' Update tab GPIs
            UpdCtrls()
         End If
         StartPolling()

      End If

   End Sub
   '
   ' ============================================================
   ' NAME: ExecCurrReq
   ' DESC: Runs the current polling request; GPIs changed on the device update the stored
   '       copy and the controls
   ' RET : False on a com failure
   '
   Protected Overrides Function ExecCurrReq() As Boolean

      Select Case CurrReqType
         Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_GPIS_CONFIG
            ' A failed read returns False at once, leaving the stored copy and the controls
            ' unchanged.
            If Not XX3XXXMatrixDriverApi.GetGPIsConfig(_tabFuncCode(0), _tabOutNum(0)) Then Return False

            _bIsGPIsConfigModified = False
            For GPIs_nbr As Byte = 0 To 7
               ' Each device value that differs from the stored copy replaces it, and the flag
               ' records that a refresh is due.
               If _tabFuncCode(GPIs_nbr) <> CByte(Main.CurrMatrixParams.m_tGPIs(GPIs_nbr).m_tFuncCode) OrElse _
                     _tabOutNum(GPIs_nbr) <> Main.CurrMatrixParams.m_tGPIs(GPIs_nbr).m_nOutNum Then
                  Main.CurrMatrixParams.m_tGPIs(GPIs_nbr).m_tFuncCode = CType(_tabFuncCode(GPIs_nbr), GPI_FUNCTION_CODE_T)
                  Main.CurrMatrixParams.m_tGPIs(GPIs_nbr).m_nOutNum = _tabOutNum(GPIs_nbr)
                  _bIsGPIsConfigModified = True
               End If
            Next GPIs_nbr

            ' Update tab GPIs
            If _bIsGPIsConfigModified Then UpdCtrls()
         Case Else
            ' Other request types go to the base class; when IsSeqModif is set, the Apply button's
            ' enabled state is recomputed for the host system.
            If Not MyBase.ExecCurrReq() Then Return False
            If IsSeqModif Then UpdCtrlsHostSystem()
      End Select
      Return True

   End Function
   '
End Class
