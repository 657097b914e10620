' Builds and drives a tab that maps each of the 16 keys on one GX3016 unit to a function and, for
' some functions, to an output or group. The unit index picks one of two tab pages. InitCtrls must
' run once before TabEnter, the update routines or the buttons touch any control.
' Main.CurrMatrixParams holds the configuration: polling through ExecCurrReq copies device values
' into it and refreshes the controls, Apply writes edited rows to the device (or only to the
' parameters offline), and Reset reloads the controls from it. m_nCurrFuncCodes is shared by
' UpdCtrls, UpdCtrlsOutsCmbs and the function combo handler so that an output list is rebuilt only
' when a row's function really changes.
Imports Common.Translations
Imports Common.GlobalDefs
Imports Common.GlobalConsts
Imports Common.Misc
Imports Common.XX3XXXDefs
Imports CustomComboBox
Imports MatrixControl.Translations
Imports System.Threading


Partial Public Class CTabGX3016Keys
    Inherits CTabPolling

    ''' <summary>
    ''' Column headers placed above the function and output columns; their measured sizes set the
    ''' header row height.
    ''' </summary>
    Private m_tFuncLbl As Label
    Private m_tOutLbl As Label
    ''' <summary>
    ''' One key label, one function combo and one output combo per key, all indexed 0 to 15.
    ''' </summary>
    Private m_tKeyLbl() As Label = New Label(15) {}
    ''' <summary>
    ''' Each function combo carries its own row index in Tag, so the single shared
    ''' SelectedIndexChanged handler knows which row to update.
    ''' </summary>
    Private m_tFuncCmb() As ComboBox = New ComboBox(15) {}
    ''' <summary>
    ''' An output combo's contents depend on its row's function: the enabled outputs, the 16 groups,
    ''' or nothing.
    ''' </summary>
    Private m_tOutCmb() As ComboBox = New ComboBox(15) {}
    Private m_btnReset As Button
    Private m_btnApply As Button
    ''' <summary>
    ''' 0 places the controls on the first GX3016 tab page and 1 on the second; it also selects
    ''' which entry of m_tGX3016s is read and written and which unit the driver calls address.
    ''' </summary>
    Private m_nGX3016Index As Byte = 0
    ' Keep the last function code to not send every time the combobox selection is changed by user (can be changed by polling)
    Private m_nCurrFuncCodes() As Short = New Short(15) {}
    ''' <summary>
    ''' Buffers that ExecCurrReq fills through the driver with the device's 16 function codes and 16
    ''' output numbers, before comparing them with the stored parameters.
    ''' </summary>
    Private _tabFuncCode() As Byte = New Byte(15) {}
    Private _tabOutNum() As Byte = New Byte(15) {}
    ''' <summary>
    ''' Set by ExecCurrReq only when at least one polled key differs from the stored parameters,
    ''' which is the only case where the controls are refreshed after a poll.
    ''' </summary>
    Private _bIsGX3016KeyConfigModified As Boolean = False


    ''' <summary>
    ''' Both units pass the first unit's module index to Initialize; only TabIndex tells the second
    ''' unit apart, and any index other than 0 is treated as the second.
    ''' </summary>
    Public Sub New(ByVal p_nGX3016Index As Byte, ByVal p_tLanguage As LANGUAGE_T)
        MyBase.New()
        Me.Initialize(Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GX3016_1_KEYS, p_tLanguage)
        AddHandler PollingTimer.Tick, AddressOf Me.OnPollingTimerElapsed

        m_nGX3016Index = p_nGX3016Index
        If (m_nGX3016Index = 0) Then
            Me.TabIndex = Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GX3016_1_KEYS
        Else
            Me.TabIndex = Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_GX3016_2_KEYS
        End If

    End Sub


    ' *****************************************************************************
    ' Purpose      : Initializes the GX3016 keys configuration tab controls.
    ' Inputs       : None
    ' Outputs      : None
    ' *****************************************************************************
    Public Sub InitCtrls()
        ' Sizes are measured from the translated texts at run time, so the layout follows the
        ' current language; most measured text sizes get a 2-pixel margin and each column or row a
        ' 10-pixel gap.
        Dim nFormCtrlHeight As Integer
        Dim nFormCtrlWidth As Integer
        Dim nSelectCtrlHeight As Integer
        Dim nSelectCtrlWidth As Integer
        Dim nOutSelectCtrlHeight As Integer
        Dim nOutSelectCtrlWidth As Integer
        Dim nLblHeight As Integer
        Dim nLblWidth As Integer
        Dim nFuncLblHeight As Integer
        Dim nFuncLblWidth As Integer
        Dim nFuncTxtHeight As Integer
        Dim nFuncTxtWidth As Integer
        Dim nOutLblHeight As Integer
        Dim nOutLblWidth As Integer
        Dim nNamesItemHeight As Integer
        Dim nNamesWidth As Integer
        Dim nOutItemHeight As Integer
        Dim nOutCmbWidth As Integer
        Dim nOutCmbDropDownWidth As Integer
        Dim nKeysLbl As Integer
        Dim nFuncs As Integer
        Dim nOuts As Integer
        Dim nBtnRstLeft As Integer
        Dim nFuncColWidth As Integer
        Dim nFuncLblColWidth As Integer
        Dim nOutLblColWidth As Integer
        Dim nOutLblColStep As Integer
        Dim nHeaderHeight As Integer
        Dim nHeaderStep As Integer
        Dim nKeysColWidth As Integer

        Me.m_tFuncLbl = New Label
        With Me.m_tFuncLbl
            .AutoSize = False
            .FlatStyle = FlatStyle.System
            .TextAlign = ContentAlignment.MiddleCenter
            .BorderStyle = BorderStyle.None
            .Text = Me.Translations.m_sFunctionTxt
        End With

        Me.m_tOutLbl = New Label
        With Me.m_tOutLbl
            .AutoSize = False
            .FlatStyle = FlatStyle.System
            .TextAlign = ContentAlignment.MiddleCenter
            .BorderStyle = BorderStyle.None
            .Text = Me.Translations.m_sOutGroupTxt
        End With

        For nIndex As Byte = 0 To 15 Step 1
            Me.m_tKeyLbl(nIndex) = New Label
            With Me.m_tKeyLbl(nIndex)
                .AutoSize = False
                .FlatStyle = FlatStyle.System
                .TextAlign = ContentAlignment.MiddleCenter
                .BorderStyle = BorderStyle.None
                ' Key numbers are 1-based on screen: index 0 shows as key 1.
                .Text = Me.Translations.m_sKeyTxt.Replace("%sKeyIndex%", CStr(nIndex + 1))
            End With
        Next

        For nIndex As Byte = 0 To 15 Step 1
            Me.m_tFuncCmb(nIndex) = New ComboBox
            With Me.m_tFuncCmb(nIndex)
                .AutoSize = False
                .DrawMode = DrawMode.Normal
                .FlatStyle = FlatStyle.System
                .Sorted = False
                .DropDownStyle = ComboBoxStyle.DropDownList
                ' The row index stored here is read back by m_tFuncCmb_SelectedIndexChanged; that
                ' handler is attached only later, when the combos are placed.
                .Tag = nIndex
            End With

            Me.m_tOutCmb(nIndex) = New ComboBox
            With Me.m_tOutCmb(nIndex)
                .AutoSize = False
                .DrawMode = DrawMode.Normal
                .FlatStyle = FlatStyle.System
                .Sorted = False
                .DropDownStyle = ComboBoxStyle.DropDownList
            End With
        Next

        ' Buttons.
        Me.m_btnReset = New Button
        With Me.m_btnReset
            .UseVisualStyleBackColor = True
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = Me.Translations.m_sResetTxt
        End With
        AddHandler Me.m_btnReset.Click, AddressOf Me.m_btnReset_Click

        Me.m_btnApply = New Button
        With Me.m_btnApply
            .UseVisualStyleBackColor = True
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = Me.Translations.m_sApplyTxt
        End With
        AddHandler Me.m_btnApply.Click, AddressOf Me.m_btnApply_Click

        ' Compute the max size of the label
        Dim tTempSize As SizeF
        tTempSize = Main.g_tGraphics.MeasureString(Me.m_tFuncLbl.Text, GLOBAL_DEF_FONT)
        nFuncLblHeight = Fix(tTempSize.Height) + 2
        nFuncLblWidth = Fix(tTempSize.Width) + 2
        tTempSize = Main.g_tGraphics.MeasureString(Me.m_tOutLbl.Text, GLOBAL_DEF_FONT)
        nOutLblHeight = Fix(tTempSize.Height) + 2
        nOutLblWidth = Fix(tTempSize.Width) + 2
        ' The key 16 label is measured because its two-digit number makes it the widest key label,
        ' and all key labels share that size.
        tTempSize = Main.g_tGraphics.MeasureString(Me.m_tKeyLbl(15).Text, GLOBAL_DEF_FONT)
        nLblHeight = Fix(tTempSize.Height) + 2
        nLblWidth = Fix(tTempSize.Width) + 2

        ' Compute the max size of the functions combo box
        Dim tTempSizeF As New SizeF(0, 0)
        nNamesItemHeight = 0
        nNamesWidth = 0
        ' The tallest and widest of all translated function names are kept, so every function
        ' combo fits the longest name.
        For nIndex As Byte = 0 To Me.Translations.m_sGX3016KeysFuncsListTxt.Length - 1 Step 1
            tTempSizeF = Main.g_tGraphics.MeasureString(Me.Translations.m_sGX3016KeysFuncsListTxt(nIndex), GLOBAL_DEF_FONT)
            nNamesItemHeight = Math.Max(nNamesItemHeight, Fix(tTempSizeF.Height) + 2)
            nNamesWidth = Math.Max(nNamesWidth, Fix(tTempSizeF.Width) + 2)
        Next nIndex

        ' The item height is applied to the first combo only to read back the resulting control
        ' height, which then sizes all 16 function combos.
        Me.m_tFuncCmb(0).ItemHeight = nNamesItemHeight
        nFuncTxtHeight = Me.m_tFuncCmb(0).Height
        ' 25 pixels beyond the widest item are added to the combo width, while the drop-down
        ' itself keeps the bare item width.
        nFuncTxtWidth = nNamesWidth + 25

        ' Compute the max size of the output combo box
        tTempSizeF = GLOBAL_DEF_NAME_LBL_SIZE + Main.g_tGraphics.MeasureString(Me.Translations.m_sOut_i_Txt.Replace("%sOutIndex%", CStr(16)) + " ()", GLOBAL_DEF_FONT)
        tTempSize = GLOBAL_DEF_NAME_LBL_SIZE + Main.g_tGraphics.MeasureString(Me.Translations.m_sGroup_i_Txt.Replace("%sGroupIndex%", CStr(16)) + " ()", GLOBAL_DEF_FONT)
        nOutItemHeight = Math.Max(Fix(tTempSizeF.Height) + 2, Fix(tTempSize.Height) + 2)
        nOutCmbDropDownWidth = Math.Max(Fix(tTempSizeF.Width) + 2, Fix(tTempSize.Width) + 2)

        Me.m_tOutCmb(0).ItemHeight = nOutItemHeight
        nOutSelectCtrlHeight = Me.m_tOutCmb(0).Height
        nOutCmbWidth = nOutCmbDropDownWidth + 25

        ' Check buttons sizes in all languages.
        tTempSize = Main.g_tGraphics.MeasureString(Me.m_btnReset.Text, GLOBAL_DEF_FONT)
        ' Both buttons get the larger of the two text widths plus 20 and the larger height plus
        ' 10, so Reset and Apply are the same size in every language.
        nBtnRstLeft = Fix(tTempSize.Width) + 20
        nFormCtrlHeight = Fix(tTempSize.Height) + 10
        tTempSize = Main.g_tGraphics.MeasureString(Me.m_btnApply.Text, GLOBAL_DEF_FONT)
        nBtnRstLeft = Math.Max(nBtnRstLeft, Fix(tTempSize.Width) + 20)
        nFormCtrlHeight = Math.Max(nFormCtrlHeight, Fix(tTempSize.Height) + 10)

        ' Compute positions and sizes
        nKeysLbl = CInt(Math.Max(nLblHeight, CInt(nFuncTxtHeight)))
        nKeysLbl = CInt(Math.Max(nKeysLbl, CInt(nOutSelectCtrlHeight)))
        ' The row height nKeysLbl is the tallest of the key label, function combo and output
        ' combo. Every row steps by that height plus 10: nSelectCtrlHeight and nFormCtrlWidth,
        ' used for the key labels, hold the same value, which keeps the three columns aligned.
        ' Example: a label 17 high and combos 21 high give rows spaced 31 pixels apart.
        nSelectCtrlHeight = nKeysLbl + 10
        nFuncColWidth = Math.Max(nFuncLblWidth, nFuncTxtWidth)
        ' nFuncs and nSelectCtrlWidth both equal the function column width plus 10; the output
        ' header uses one and the output combos the other, so both start at the same X.
        nFuncs = nFuncColWidth + 10
        nOutSelectCtrlWidth = Math.Max(nOutLblWidth, nOutCmbWidth)
        nOuts = nOutSelectCtrlWidth + 10
        nHeaderHeight = Math.Max(nFuncLblHeight, nOutLblHeight)
        nHeaderStep = nHeaderHeight + 10
        nFuncLblColWidth = Math.Max(nFuncLblWidth, nFuncTxtWidth)
        nSelectCtrlWidth = nFuncLblColWidth + 10
        nOutLblColWidth = Math.Max(nOutLblWidth, nOutCmbWidth)
        nOutLblColStep = nOutLblColWidth + 10
        nKeysColWidth = nLblWidth + 10
        nFormCtrlWidth = nKeysLbl + 10

        ' Each offset centres a smaller item in its column or row by halving the difference.
        ' nFuncLblTopPos and nOutLblTopPos are added to X and the LeftPos values to Y. Example: a
        ' 60-pixel label in a 100-pixel column moves 20 pixels right.
        Dim nFuncLblTopPos As Integer = 0
        Dim nFuncLblLeftPos As Integer = 0
        If nFuncLblWidth < nFuncLblColWidth Then
            nFuncLblTopPos = (nFuncLblColWidth - nFuncLblWidth) \ 2
        End If
        If nFuncLblHeight < nHeaderHeight Then
            nFuncLblLeftPos = (nHeaderHeight - nFuncLblHeight) \ 2
        End If
        Dim nOutLblTopPos As Integer = 0
        Dim nOutLblLeftPos As Integer = 0
        If (nOutLblWidth < nOutLblColWidth) Then
            nOutLblTopPos = (nOutLblColWidth - nOutLblWidth) \ 2
        End If
        If (nOutLblHeight < nHeaderHeight) Then
            nOutLblLeftPos = (nHeaderHeight - nOutLblHeight) \ 2
        End If
        Dim nKeysTopPos As Integer = 0
        If (nLblHeight < nKeysLbl) Then
            nKeysTopPos = (nKeysLbl - nLblHeight) \ 2
        End If
        Dim nFuncsTopPos As Integer = 0
        Dim nFuncsLeftPos As Integer = 0
        If (nFuncTxtHeight < nKeysLbl) Then
            nFuncsTopPos = (nKeysLbl - nFuncTxtHeight) \ 2
        End If
        If (nFuncTxtWidth < nFuncColWidth) Then
            nFuncsLeftPos = (nFuncColWidth - nFuncTxtWidth) \ 2
        End If
        Dim nOutsTopPos As Integer = 0
        Dim nOutsLeftPos As Integer = 0
        If (nOutSelectCtrlHeight < nKeysLbl) Then
            nOutsTopPos = (nKeysLbl - nOutSelectCtrlHeight) \ 2
        End If
        If (nOutCmbWidth < nOutSelectCtrlWidth) Then
            nOutsLeftPos = (nOutSelectCtrlWidth - nOutCmbWidth) \ 2
        End If

        ' Places all labels
        With Me.m_tFuncLbl
            .Size = New Size(nFuncLblWidth, nFuncLblHeight)
            ' The function header starts after a 5-pixel margin, the key column and 5 more pixels,
            ' 10 pixels from the top.
            .Location = New Point(5 + nKeysColWidth + 5 + nFuncLblTopPos, 10 + nFuncLblLeftPos)

            ' For an index other than 0 or 1, the controls are created and sized but added to no
            ' page.
            If (m_nGX3016Index = 0) Then
                Main.tabGX3016_1_Keys.Controls.Add(Me.m_tFuncLbl)
            ElseIf (m_nGX3016Index = 1) Then
                Main.tabGX3016_2_Keys.Controls.Add(Me.m_tFuncLbl)
            End If
        End With
        With Me.m_tOutLbl
            .Size = New Size(nOutLblWidth, nOutLblHeight)
            .Location = New Point(5 + nKeysColWidth + nSelectCtrlWidth + 5 + nOutLblTopPos, 10 + nOutLblLeftPos)

            If (m_nGX3016Index = 0) Then
                Main.tabGX3016_1_Keys.Controls.Add(Me.m_tOutLbl)
            ElseIf (m_nGX3016Index = 1) Then
                Main.tabGX3016_2_Keys.Controls.Add(Me.m_tOutLbl)
            End If
        End With

        ' All rows start below the header step plus two 5-pixel margins; each column then adds its
        ' own vertical centring offset.
        Dim nTopPos As Integer = 5 + nHeaderStep + 5 + nKeysTopPos
        For nIndex As Byte = 0 To 15 Step 1
            With Me.m_tKeyLbl(nIndex)
                .Size = New Size(nLblWidth, nLblHeight)
                .Location = New Point(10, nTopPos)

                If (m_nGX3016Index = 0) Then
                    Main.tabGX3016_1_Keys.Controls.Add(Me.m_tKeyLbl(nIndex))
                ElseIf (m_nGX3016Index = 1) Then
                    Main.tabGX3016_2_Keys.Controls.Add(Me.m_tKeyLbl(nIndex))
                End If
            End With

            nTopPos += nFormCtrlWidth
        Next nIndex

        ' Places all functions combo boxes
        nTopPos = 5 + nHeaderStep + 5 + nFuncsTopPos
        For nIndex As Byte = 0 To 15 Step 1
            ' No item is selected after AddRange, so SelectedIndex stays -1 until UpdCtrls sets
            ' the stored function.
            Me.m_tFuncCmb(nIndex).ItemHeight = nNamesItemHeight
            Me.m_tFuncCmb(nIndex).DropDownWidth = nNamesWidth
            With Me.m_tFuncCmb(nIndex)
                .Size = New Size(nFuncTxtWidth, nFuncTxtHeight)
                .Items.AddRange(Me.Translations.m_sGX3016KeysFuncsListTxt)
                .Location = New Point(5 + nKeysColWidth + 5 + nFuncsLeftPos, nTopPos)
                AddHandler .SelectedIndexChanged, AddressOf Me.m_tFuncCmb_SelectedIndexChanged
                If (m_nGX3016Index = 0) Then
                    Main.tabGX3016_1_Keys.Controls.Add(Me.m_tFuncCmb(nIndex))
                ElseIf (m_nGX3016Index = 1) Then
                    Main.tabGX3016_2_Keys.Controls.Add(Me.m_tFuncCmb(nIndex))
                End If
            End With

            nTopPos += nSelectCtrlHeight
        Next nIndex

        ' Place all output groups combo boxes
        nTopPos = 5 + nHeaderStep + 5 + nOutsTopPos
        For nIndex As Byte = 0 To 15 Step 1
            Me.m_tOutCmb(nIndex).ItemHeight = nOutItemHeight
            Me.m_tOutCmb(nIndex).DropDownWidth = nOutCmbDropDownWidth
            With Me.m_tOutCmb(nIndex)
                .Size = New Size(nOutCmbWidth, nOutSelectCtrlHeight)
                ' Output combos start after the key column and the function column width plus 10,
                ' matching the output header's X.
                .Location = New Point(5 + nKeysColWidth + nFuncs + 5 + nOutsLeftPos, nTopPos)

                If (m_nGX3016Index = 0) Then
                    Main.tabGX3016_1_Keys.Controls.Add(Me.m_tOutCmb(nIndex))
                ElseIf (m_nGX3016Index = 1) Then
                    Main.tabGX3016_2_Keys.Controls.Add(Me.m_tOutCmb(nIndex))
                End If
            End With

            nTopPos += nSelectCtrlHeight
        Next nIndex

        With Me.m_btnReset
            .Size = New Size(nBtnRstLeft, nFormCtrlHeight)
            ' Reset sits 10 pixels below the last function combo, aligned with the function
            ' column; Apply follows 5 pixels to its right on the same line.
            .Location = New Point(Me.m_tFuncCmb(15).Location.X, Me.m_tFuncCmb(15).Location.Y + Me.m_tFuncCmb(15).Height + 10)
        End With
        With Me.m_btnApply
            .Size = New Size(nBtnRstLeft, nFormCtrlHeight)
            .Location = New Point(m_btnReset.Location.X + m_btnReset.Size.Width + 5, Me.m_btnReset.Location.Y)

            If (m_nGX3016Index = 0) Then
                Main.tabGX3016_1_Keys.Controls.Add(Me.m_btnApply)
                Main.tabGX3016_1_Keys.Controls.Add(Me.m_btnReset)
            ElseIf (m_nGX3016Index = 1) Then
                Main.tabGX3016_2_Keys.Controls.Add(Me.m_btnApply)
                Main.tabGX3016_2_Keys.Controls.Add(Me.m_btnReset)
            End If
        End With
    End Sub


    ' *****************************************************************************
    ' Purpose      : Called when the GX3016 tab is entered.
    ' Inputs       : None
    ' Outputs      : None
    ' *****************************************************************************
    Public Sub TabEnter()
        ' UpdCtrls must run before UpdNamesCtrlsValues, because the name refresh edits output list
        ' items that UpdCtrls creates. bRes is read back after SelectPollingSequence and stays
        ' False unless that call sets it.
        Dim bRes As Boolean = False

        ' Updates all controls with the latest GX3016 parameters
        Me.UpdCtrls()
        'Updates all controls label with the latest names
        Me.UpdNamesCtrlsValues()
        ' Updates the apply button according to the host system type
        Me.UpdCtrlsHostSystem()

        ' Offline, the tab only shows the stored parameters and no polling is started.
        If Main.g_bConnected Then
            ' Polling process
            ' Reset the consecutive errors counter
            ComErrorCounter = 0

            'mise à jour du TYPE de POLLING
            SelectPollingSequence(Main.CurrMatrixParams.m_tProperties.m_tType, Main.CurrHostSystemType, bRes)

            ' If the polling sequence is not modified by the update, we need
            ' to reload the first index costum param request type
            If Not bRes Then

                Me.PollingSequence.InitCurrReqType()

            End If
            StartPolling()
        End If

    End Sub


    ' *****************************************************************************
    ' Purpose      : Runs the current polling request; keys changed on the device
    '                update the parameters and the controls.
    ' Inputs       : None
    ' Outputs      : False on a com failure
    ' *****************************************************************************
    Protected Overrides Function ExecCurrReq() As Boolean
        ' The keys request reads all 16 keys in one driver call. Any other request goes to the
        ' base class, and if the polling sequence changed, the Apply state is refreshed because it
        ' depends on the host system type.
        Select Case Me.CurrReqType
            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_GX3016_KEYS_CONFIG
                ' The first element of each 16-entry buffer is passed to the driver. A failed read
                ' returns False before anything is compared, so the stored parameters stay
                ' untouched.
                If Not Common.XX3XXXMatrixDriverApi.GetGX3016KeysConfig(m_nGX3016Index, _tabFuncCode(0), _tabOutNum(0)) Then Return False

                _bIsGX3016KeyConfigModified = False
                For nKeyIndex As Byte = 0 To 15
                    ' A key counts as changed when either its function code or its output number
                    ' differs, and only then is it copied into the shared parameters. Example: the
                    ' device reports key index 3 as function 2, output 5 while the parameters hold
                    ' function 2, output 3, so that entry is updated and the flag is set.
                    If _tabFuncCode(nKeyIndex) <> Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nFuncCode OrElse _tabOutNum(nKeyIndex) <> Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nOutNum Then
                        Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nFuncCode = _tabFuncCode(nKeyIndex)
                        Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nOutNum = _tabOutNum(nKeyIndex)
                        _bIsGX3016KeyConfigModified = True
                    End If
                Next nKeyIndex

                ' Updates all controls with the latest GX3016 parameters
                If _bIsGX3016KeyConfigModified Then Me.UpdCtrls()
            Case Else
                If Not MyBase.ExecCurrReq() Then Return False
                ' Updates the apply button according to the host system type
                If Me.IsSeqModif Then Me.UpdCtrlsHostSystem()
        End Select
        ' Reached after every successful request, whether or not anything changed.
        Return True
    End Function


    ' *****************************************************************************
    ' Purpose      : [UNSAFE] Updates the controls of the GX3016 host keys
    '                configuration tab.
    ' Inputs       : None
    ' Outputs      : None
    ' *****************************************************************************
    Private Sub UpdNamesCtrlsValues()

        Dim sNewName As String

        ' Rewrites the output combo item texts to follow the current output and group names
        ' without rebuilding lists or moving selections. Only rows with function 1 (outputs) or 2
        ' (groups) are touched. An item is written only when its text differs. For outputs, output
        ' nOut's text goes to item nOut, and disabled outputs are skipped.
        For nKeyIndex As Byte = 0 To 15
            ' Update output or group names control values
            'on update le nom de la sortie, si la fonction est mute
            If (Me.m_tFuncCmb(nKeyIndex).SelectedIndex = 1) Then
                For nOut As Byte = 0 To 15
                    If (Not Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nOut)) Then
                        Continue For
                    End If

                    ' Same text format that UpdCtrlsOutsCmbs uses: the translated output label
                    ' with the 1-based index, then the display name in parentheses.
                    sNewName = Me.Translations.m_sOut_i_Txt.Replace("%sOutIndex%", CStr(nOut + 1)) & " (" & Main.CurrMatrixParams.m_tAudioOutputs(nOut).m_sNameDisplayTxt & ")"
                    If (String.Compare(Me.m_tOutCmb(nKeyIndex).Items(nOut).ToString, sNewName) <> 0) Then
                        Me.m_tOutCmb(nKeyIndex).Items(nOut) = sNewName
                    End If
                Next nOut
            ElseIf (Me.m_tFuncCmb(nKeyIndex).SelectedIndex = 2) Then
                For nGroup As Byte = 0 To 15
                    sNewName = Me.Translations.m_sGroup_i_Txt.Replace("%sGroupIndex%", CStr(nGroup + 1)) & " (" & Main.CurrMatrixParams.m_tGroups(nGroup).m_sNameDisplay & ")"
                    If (String.Compare(Me.m_tOutCmb(nKeyIndex).Items(nGroup).ToString, sNewName) <> 0) Then
                        Me.m_tOutCmb(nKeyIndex).Items(nGroup) = sNewName
                    End If
                Next nGroup
            End If
        Next nKeyIndex
    End Sub


    ' *****************************************************************************
    ' Purpose      : [UNSAFE] Updates the controls of the GX3016 host keys
    '                configuration tab.
    ' Inputs       : None
    ' Outputs      : None
    ' *****************************************************************************
    Private Sub UpdCtrls()
        ' A change in the number of audio outputs resets every row: stored function codes become
        ' -1, selections are cleared and output lists are emptied and disabled. Because -1 never
        ' equals a stored function code, the loop below then reselects every function and rebuilds
        ' every output list.
        If (Main.CurrMatrixParams.m_tConfig.m_tNbAudioOuts <> Me.NbAudioOuts) Then

            Me.NbAudioOuts = Main.CurrMatrixParams.m_tConfig.m_tNbAudioOuts
            For nKeyIndex As Byte = 0 To 15

                ' Set to -1 before the function selection is cleared, so the SelectedIndexChanged
                ' handler fired by that change finds a match and returns.
                m_nCurrFuncCodes(nKeyIndex) = -1
                Me.m_tFuncCmb(nKeyIndex).SelectedIndex = -1
                Me.m_tOutCmb(nKeyIndex).SelectedIndex = -1
                ' Update output names control
                Me.m_tOutCmb(nKeyIndex).Enabled = False
                Me.m_tOutCmb(nKeyIndex).Items.Clear()


            Next nKeyIndex
        End If

        For nKeyIndex As Byte = 0 To 15

            ' m_nCurrFuncCodes is updated before SelectedIndex, so the handler fired by the new
            ' selection returns early; UpdCtrlsOutsCmbs is then called directly and the list is
            ' rebuilt only once. Rows whose function already matches keep their list and only have
            ' their output selection checked.
            If Me.m_tFuncCmb(nKeyIndex).SelectedIndex <> Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nFuncCode Then
                ' Update func code
                m_nCurrFuncCodes(nKeyIndex) = Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nFuncCode
                Me.m_tFuncCmb(nKeyIndex).SelectedIndex = Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nFuncCode
                Me.UpdCtrlsOutsCmbs(nKeyIndex)
            End If
            ' Stored output numbers are 1-based with 0 meaning none, so the combo index is the
            ' number minus 1: output number 3 selects item 2, and 0 selects nothing (-1). Rows
            ' with an empty list are skipped.
            If Not Me.m_tOutCmb(nKeyIndex).SelectedIndex = Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nOutNum - 1 AndAlso m_tOutCmb(nKeyIndex).Items.Count > 0 Then
                Me.m_tOutCmb(nKeyIndex).SelectedIndex = Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nOutNum - 1
            End If

        Next nKeyIndex

    End Sub


    ' *****************************************************************************
    ' Purpose      : [UNSAFE] Updates the controls of the GX3016 host keys
    '                configuration tab.
    ' Inputs       : None
    ' Outputs      : None
    ' *****************************************************************************
    Private Sub UpdCtrlsHostSystem()
        ' Host system type 2 disables Apply and every other type enables it; the property is
        ' written only when its state has to change.
        If (Main.CurrHostSystemType = 2) Then
            If (Me.m_btnApply.Enabled) Then
                Me.m_btnApply.Enabled = False
            End If
        Else
            If (Not Me.m_btnApply.Enabled) Then
                Me.m_btnApply.Enabled = True
            End If
        End If
    End Sub


    ' *****************************************************************************
    ' Purpose      : [UNSAFE] Updates the controls of the GX3016 host keys
    '                configuration tab.
    ' Inputs       : None
    ' Outputs      : None
    ' *****************************************************************************
    Private Sub UpdCtrlsOutsCmbs(ByVal p_nKeyIndex As Byte)

        ' Update output names control and  value
        If (Me.m_tFuncCmb(p_nKeyIndex).SelectedIndex = 1) Then
            ' Function 1 lists only the enabled audio outputs in ascending order, function 2 lists
            ' all 16 groups, and any other function leaves the list empty and disabled. Afterwards
            ' the row's function is recorded in m_nCurrFuncCodes, which the handler compares
            ' against.
            Me.m_tOutCmb(p_nKeyIndex).Items.Clear()
            For nOut As Byte = 0 To 15
                If (Not Main.CurrMatrixParams.m_tConfig.m_tAudioOutsEnable(nOut)) Then
                    Continue For
                End If

                Me.m_tOutCmb(p_nKeyIndex).Items.Add(Me.Translations.m_sOut_i_Txt.Replace("%sOutIndex%", CStr(nOut + 1)) & " (" & Main.CurrMatrixParams.m_tAudioOutputs(nOut).m_sNameDisplayTxt & ")")
            Next nOut
            If (Me.m_tOutCmb(p_nKeyIndex).Items.Count > 0) Then
                ' The first entry is preselected, and UpdCtrls may then override it with the
                ' stored output number. With no enabled output, the list stays empty but the combo
                ' is still enabled.
                Me.m_tOutCmb(p_nKeyIndex).SelectedIndex = 0
            End If
            Me.m_tOutCmb(p_nKeyIndex).Enabled = True

        ElseIf (Me.m_tFuncCmb(p_nKeyIndex).SelectedIndex = 2) Then
            Me.m_tOutCmb(p_nKeyIndex).Items.Clear()
            For nGroup As Byte = 0 To 15
                Me.m_tOutCmb(p_nKeyIndex).Items.Add(Me.Translations.m_sGroup_i_Txt.Replace("%sGroupIndex%", CStr(nGroup + 1)) & " (" & Main.CurrMatrixParams.m_tGroups(nGroup).m_sNameDisplay & ")")
            Next nGroup

            Me.m_tOutCmb(p_nKeyIndex).SelectedIndex = 0
            Me.m_tOutCmb(p_nKeyIndex).Enabled = True
        Else
            Me.m_tOutCmb(p_nKeyIndex).Items.Clear()
            Me.m_tOutCmb(p_nKeyIndex).SelectedIndex = -1
            Me.m_tOutCmb(p_nKeyIndex).Enabled = False
        End If

        ' Update current func code control
        m_nCurrFuncCodes(p_nKeyIndex) = Me.m_tFuncCmb(p_nKeyIndex).SelectedIndex
    End Sub


    ' *****************************************************************************
    ' Purpose      : [UNSAFE] Updates the controls of the GX3016 host keys
    '                configuration tab.
    ' Inputs       : None
    ' Outputs      : None
    ' *****************************************************************************
    Private Sub m_tFuncCmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Runs both for user edits and for selections set in code. Comparing with m_nCurrFuncCodes
        ' filters out the code-driven changes and reselections of the same function, so the output
        ' list is rebuilt only on a real function change.
        Dim tFuncCombo As ComboBox
        Dim nKeyIndex As Byte

        ' Get the key index associated to the controls
        tFuncCombo = CType(sender, ComboBox)
        ' Tag holds the row index stored by InitCtrls.
        nKeyIndex = Convert.ToByte(tFuncCombo.Tag)


        If Me.m_tFuncCmb(nKeyIndex).SelectedIndex = m_nCurrFuncCodes(nKeyIndex) Then
            Return
        End If

        ' Update the controls for the selected key
        Me.UpdCtrlsOutsCmbs(nKeyIndex)
    End Sub

    ''' <summary>
    ''' Discards edits by reloading the controls from Main.CurrMatrixParams. While connected, it
    ''' does nothing if another action, such as an Apply writing to the device, is in progress.
    ''' </summary>
    Private Sub m_btnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Main.g_bConnected Then
            If Main.g_bActionInProgr Then
                Exit Sub
            End If
            Me.UpdCtrls()
        Else
            Me.UpdCtrls()
        End If
    End Sub


    ' *****************************************************************************
    Private Sub m_btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim bKeyChanged As Boolean = False
        Dim bError As Boolean = False
        Dim nFuncCode As Byte
        Dim nOutNum As Byte

        ' Update the configuration of the keys
        If Not Main.g_bConnected Then

            ' Offline, every row is copied into the parameters with no device call; an unselected
            ' output is stored as 0, the same value used for none elsewhere.
            For nKeyIndex As Byte = 0 To 15 Step 1
                Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nFuncCode = Convert.ToByte(Me.m_tFuncCmb(nKeyIndex).SelectedIndex)
                If Me.m_tOutCmb(nKeyIndex).SelectedIndex = -1 Then
                    Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nOutNum = 0
                Else
                    Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nOutNum = Convert.ToByte(Me.m_tOutCmb(nKeyIndex).SelectedIndex + 1)
                End If
            Next nKeyIndex
            ' UpdCtrls then realigns the controls with what was just stored.
            Me.UpdCtrls()
        Else
            If Main.g_bActionInProgr Then
                Exit Sub
            End If
            ' Stop polling thread
            StopPolling()

            ' The shared flag blocks Reset and a second Apply while the writes run. Polling is
            ' stopped before the writes and restarted afterwards, whether or not any write failed
            ' or any key was sent.
            Main.g_bActionInProgr = True

            For nKeyIndex As Byte = 0 To 15 Step 1
                bKeyChanged = False
                nOutNum = 0
                nFuncCode = Me.m_tFuncCmb(nKeyIndex).SelectedIndex
                ' Functions 0 and 3 carry no output, so their output number is forced to 0. Other
                ' functions send the 1-based output or group index, or 0 if nothing is selected.
                ' Example: function 2 with the fifth group selected sends output number 5.
                If nFuncCode = 0 Or nFuncCode = 3 Then
                    nOutNum = 0
                ElseIf Me.m_tOutCmb(nKeyIndex).SelectedIndex <> -1 Then
                    nOutNum = CByte(Me.m_tOutCmb(nKeyIndex).SelectedIndex + 1)
                End If

                ' Only keys whose function or output differs from the stored parameters are sent,
                ' with one driver call per key.
                If nFuncCode <> Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nFuncCode OrElse nOutNum <> Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nOutNum Then

                    bKeyChanged = True
                End If

                If bKeyChanged Then
                    ' A successful write copies the values into the parameters. A failure only
                    ' sets bError, and the loop goes on with the remaining keys, so failed keys
                    ' keep their old stored values.
                    If Common.XX3XXXMatrixDriverApi.SetGX3016KeyConfig(m_nGX3016Index, nKeyIndex, nFuncCode, nOutNum) Then
                        ' Update parameters list
                        Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nFuncCode = nFuncCode
                        Main.CurrMatrixParams.m_tGX3016s(m_nGX3016Index).m_tGX3016KeysConfigs(nKeyIndex).m_nOutNum = nOutNum
                    Else
                        bError = True
                    End If
                End If
            Next nKeyIndex

            ' *****************************
            ' Action finished
            Main.g_bActionInProgr = False

            ' On error, restore the controls
            If bError Then
                ' Reloading from the parameters puts failed rows back to their last stored values,
                ' while rows that were written already match.
                Me.UpdCtrls()
            End If

            ' Start polling thread
            StartPolling()
        End If

    End Sub


End Class
