' Builds and runs a polling tab for eight audio inputs, each with a source-type drop-down. It also
' holds two panels of modulation-detection settings (threshold, detect time, release time), one
' for music and one for speech. InitCtrls creates and lays out every control once, sizing each
' from measured text, and TabEnter refreshes them from Main.CurrMatrixParams and starts polling
' when connected. Each poll step in ExecCurrReq reads the device, copies any differences into
' Main.CurrMatrixParams and then refreshes only the affected controls, so that shared structure is
' what every Reset and error path reloads from. Apply handlers either edit Main.CurrMatrixParams
' directly when offline, or stop polling, send the change, store it on success and restart
' polling. List entries 7 to 12 are kept exclusive among inputs by disabling, in the other inputs'
' lists, the entry an input has taken.
Option Strict On
Option Explicit On
Option Infer On

Imports Common.GlobalConsts
Imports Common.GlobalDefs
Imports Common.Misc
Imports Common.XX3XXXDefs
Imports Common.XX3XXXMatrixDriverApi

''' <summary>
''' Overrides ExecCurrReq so the inherited polling runs the source-type and detection-parameter
''' requests here, while any other request type is passed back to the base.
''' </summary>
Public Class CTabSourcesTypes
    Inherits CTabPolling

#Region "Members Definition"

    ''' <summary>
    ''' Tall caption at the far left of the eight input rows; its words are stacked on separate
    ''' lines and it is centered vertically on the whole row block.
    ''' </summary>
    Private m_tInsLbl As Label
    ''' <summary>
    ''' Header placed over the combo column, centered on that column's width.
    ''' </summary>
    Private m_tSourceTypesLbl As Label
    ''' <summary>
    ''' Per-input arrays, index 0 to 7 for inputs 1 to 8; each combo's Tag holds its own index so
    ''' the single SelectedIndexChanged handler can find its row.
    ''' </summary>
    Private m_tInLbl(7) As Label
    Private m_tInNameLbl(7) As Label
    Private m_tCmb(7) As CustomComboBox.CustomComboBoxImgFix
    ''' <summary>
    ''' Reset and Apply for all eight source types at once, sized alike and placed under the last
    ''' combo.
    ''' </summary>
    Private m_btnSTReset As Button
    Private m_btnSTApply As Button

    ''' <summary>
    ''' Outer box that holds the music and speech boxes side by side.
    ''' </summary>
    Private m_tGrpModDetectParams As GroupBox
    ''' <summary>
    ''' Index 0 is the music panel and index 1 the speech panel in every paired array below; the
    ''' panel buttons carry the matching SOURCE_TYPE_T in their Tag rather than the index.
    ''' </summary>
    Private m_tGrpGroupBox(1) As GroupBox
    Private m_tLblThreshold(1) As Label
    Private m_tTxtThreshold(1) As TextBox
    Private m_tLblThresholdUnit(1) As Label
    Private m_tLblDetectTime(1) As Label
    Private m_tTxtDetectTime(1) As TextBox
    Private m_tLblDetectTimeUnit(1) As Label
    Private m_tLblReleaseTime(1) As Label
    Private m_tTxtReleaseTime(1) As TextBox
    Private m_tLblReleaseTimeUnit(1) As Label
    Private m_btnMDPReset(1) As Button
    Private m_btnMDPApply(1) As Button
    ''' <summary>
    ''' One tooltip component serves every control on the tab; InitModDetectParamsCtrls gives it
    ''' balloon style and a title.
    ''' </summary>
    Private m_ttGlobal As New ToolTip
    ''' <summary>
    ''' Last list index seen for each input's combo, kept in the SOURCE_TYPE_T type; compared with
    ''' the new selection to know which exclusive entry to give back to the other lists.
    ''' </summary>
    Private m_tPrevSourceType(7) As SOURCE_TYPE_T

    ''' <summary>
    ''' Receive buffers for device reads in ExecCurrReq; values are compared with
    ''' Main.CurrMatrixParams before anything is copied.
    ''' </summary>
    Private _tabSourceType(7) As Byte
    Private _tabThreshold(1) As Short
    Private _tabDetectTime(1) As Byte
    Private _tabReleaseTime(1) As UShort

    ''' <summary>
    ''' Set during a source-type poll when any input differed, so the combo lists are refreshed only
    ''' in that case.
    ''' </summary>
    Private _bIsSourceTypeModified As Boolean = False
#End Region

#Region "Constructors and Destructors"

    ''' <summary>
    ''' Registers the tab with its module index and language, then hooks the inherited polling timer
    ''' so each tick reaches OnPollingTimerElapsed; nothing is polled until TabEnter calls
    ''' StartPolling.
    ''' </summary>
    Public Sub New(ByVal p_tLanguage As LANGUAGE_T)
        ' Initialize Module Index
        Initialize(Main.TAB_MODULE_INDEX_T.TAB_MODULE_INDEX_SOURCE_TYPES, p_tLanguage)

        'Handler definition
        AddHandler PollingTimer.Tick, AddressOf OnPollingTimerElapsed

    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Must run once before TabEnter; the source-type controls are built first because the
    ''' detection panel is positioned from m_btnSTApply and m_tInsLbl.
    ''' </summary>
    Public Sub InitCtrls()
        ' Initialize Ctrls
        InitSourcesTypesCtrls()
        InitModDetectParamsCtrls()

    End Sub

    ''' <summary>
    ''' Refreshes every control from Main.CurrMatrixParams, then, only when connected, clears the
    ''' com error count, chooses the polling sequence for the matrix and host type and starts
    ''' polling.
    ''' </summary>
    Public Sub TabEnter()
        Dim bReInit As Boolean = False

        ' UpdCtrls comes first because its input-count check rebuilds the combo lists before any
        ' selection is set on them.
        UpdCtrls()                      ' Update Ctrls Values
        UpdNamesCtrlsValues()           ' Update Ctrls Names Values
        UpdCtrlsHostSystem()            ' Update Ctrls Host System
        ' Enabled inputs get a tooltip of the In caption plus the input name in brackets, e.g.
        ' index 2 yields the caption with %sInIndex% replaced by 3; disabled inputs get their
        ' tooltip removed.
        For nCnt As Byte = 0 To 7
            If Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nCnt) Then
                m_ttGlobal.SetToolTip(m_tInLbl(nCnt), Translations.m_sIn_i_Txt.Replace("%sInIndex%", (nCnt + 1).ToString()) & " (" & Main.CurrMatrixParams.m_tAudioInputs(nCnt).m_sName & ")")
            Else
                m_ttGlobal.SetToolTip(m_tInLbl(nCnt), Nothing)
            End If
        Next
        If Main.g_bConnected Then
            ' Entering the tab starts the failure count over, so the close-after-repeated-failures
            ' rule in m_btnSTApply_Click counts only failures since entry.
            ComErrorCounter = 0
            'Select Polling Sequence
            SelectPollingSequence(Main.CurrMatrixParams.m_tProperties.m_tType, Main.CurrHostSystemType, bReInit)
            ' bReInit is handed to SelectPollingSequence; when it is still False afterward, the
            ' request pointer of the sequence is reset to its start.
            If (Not bReInit) Then
                PollingSequence.InitCurrReqType()
            End If

            'Start Polling
            StartPolling()
        End If
    End Sub

    ''' <summary>
    ''' Creates the header, the stacked Ins caption, eight rows of In label, name label and combo,
    ''' and the Reset/Apply pair, then places them on Main.tabSourceTypes in four columns whose
    ''' widths and row pitch come from measured text plus small margins.
    ''' </summary>
    Private Sub InitSourcesTypesCtrls()
        Dim fHalfHeight, fHalfWidth, fDeltaHeight As Integer
        Dim fDeltaY As Integer = 0
        Dim nMinBtnWidth As Integer, nMinBtnHeight As Integer

        ' Initialize Source Types Ctrls
        m_tSourceTypesLbl = New Label
        m_tSourceTypesLbl.AutoSize = False
        m_tSourceTypesLbl.FlatStyle = FlatStyle.System
        m_tSourceTypesLbl.TextAlign = ContentAlignment.MiddleCenter
        m_tSourceTypesLbl.BorderStyle = BorderStyle.None
        m_tSourceTypesLbl.Text = Translations.m_sSourceTypeTxt

        ' Initialize Inputs Ctrls
        m_tInsLbl = New Label
        m_tInsLbl.AutoSize = False
        m_tInsLbl.FlatStyle = FlatStyle.System
        m_tInsLbl.TextAlign = ContentAlignment.MiddleCenter
        m_tInsLbl.BorderStyle = BorderStyle.None
        ' Spaces become line breaks so a multi-word caption stacks vertically in the narrow left
        ' column.
        m_tInsLbl.Text = Translations.m_sInsTxt.Replace(" ", vbNewLine)

        ' Initialize Inputs Ctrls Loop
        For nCnt As Byte = 0 To 7
            m_tInLbl(nCnt) = New Label
            m_tInLbl(nCnt).AutoSize = False
            m_tInLbl(nCnt).FlatStyle = FlatStyle.System
            m_tInLbl(nCnt).TextAlign = ContentAlignment.MiddleCenter
            m_tInLbl(nCnt).BorderStyle = BorderStyle.None
            ' %sInIndex% receives the one-based input number, so index 0 shows as 1.
            m_tInLbl(nCnt).Text = Translations.m_sIn_i_Txt.Replace("%sInIndex%", (nCnt + 1).ToString)

            ' Initialize Input Name Ctrls
            m_tInNameLbl(nCnt) = New Label
            m_tInNameLbl(nCnt).AutoSize = False
            m_tInNameLbl(nCnt).FlatStyle = FlatStyle.System
            m_tInNameLbl(nCnt).TextAlign = ContentAlignment.MiddleCenter
            m_tInNameLbl(nCnt).BorderStyle = BorderStyle.None
            m_tInNameLbl(nCnt).ForeColor = GLOBAL_DEF_NAME_COLOR
            ' Names are drawn in the shared name colour and font so they stand apart from the
            ' fixed In captions.
            m_tInNameLbl(nCnt).Font = New Font(GLOBAL_DEF_FONT, FontStyle.Regular)

            ' Initialize Source Type Ctrls
            m_tCmb(nCnt) = New CustomComboBox.CustomComboBoxImgFix
            m_tCmb(nCnt).AutoSize = False
            m_tCmb(nCnt).FlatStyle = FlatStyle.System
            m_tCmb(nCnt).Sorted = False
            ' DropDownList forbids typed text, so the selection is always one of the list entries
            ' or none (-1).
            m_tCmb(nCnt).DropDownStyle = ComboBoxStyle.DropDownList
            ' The row index stored here is read back with Convert.ToByte in
            ' m_tCmb_SelectedIndexChanged.
            m_tCmb(nCnt).Tag = nCnt
            AddHandler m_tCmb(nCnt).SelectedIndexChanged, AddressOf m_tCmb_SelectedIndexChanged
        Next

        ' Source Types Reset and Apply Ctrls
        m_btnSTReset = New Button
        m_btnSTReset.UseVisualStyleBackColor = True
        m_btnSTReset.TextAlign = ContentAlignment.MiddleCenter
        m_btnSTReset.Text = Translations.m_sResetTxt
        AddHandler m_btnSTReset.Click, AddressOf m_btnSTReset_Click
        m_btnSTApply = New Button
        m_btnSTApply.UseVisualStyleBackColor = True
        m_btnSTApply.TextAlign = ContentAlignment.MiddleCenter
        m_btnSTApply.Text = Translations.m_sApplyTxt
        AddHandler m_btnSTApply.Click, AddressOf m_btnSTApply_Click

        ' Get Original Text Width and Height + 2 that avoids Ellipsis Text if too small
        ' Source Types Label 
        Dim tSize As SizeF = Main.g_tGraphics.MeasureString(m_tSourceTypesLbl.Text, GLOBAL_DEF_FONT)
        ' Each measured size is truncated with Fix and padded by 2 pixels so text is not cut to an
        ' ellipsis; e.g. a text 57.6 wide gives a 59 pixel label.
        Dim nSourceTypesLblHeight As Integer = CInt(Fix(tSize.Height) + 2)
        Dim nSourceTypesLblWidth As Integer = CInt(Fix(tSize.Width) + 2)
        ' Ins Label
        tSize = Main.g_tGraphics.MeasureString(m_tInsLbl.Text, GLOBAL_DEF_FONT)
        Dim nInsLblHeight As Integer = CInt(Fix(tSize.Height) + 2)
        Dim nInsLblWidth As Integer = CInt(Fix(tSize.Width) + 2)
        ' Input Ctrls
        tSize = Main.g_tGraphics.MeasureString(Translations.m_sIn_i_Txt.Replace("%sInIndex%", CByte(8).ToString), GLOBAL_DEF_FONT)
        Dim nInLblHeight As Integer = CInt(Fix(tSize.Height) + 2)
        Dim nInLblWidth As Integer = CInt(Fix(tSize.Width) + 2)
        ' Name labels use a fixed default size instead of a measurement, since the names change at
        ' run time.
        Dim tInNameLblSize As SizeF = GLOBAL_DEF_NAME_LBL_SIZE
        Dim nInNameLblHeight As Integer = CInt(Fix(tInNameLblSize.Height) + 2)
        Dim nInNameLblWidth As Integer = CInt(Fix(tInNameLblSize.Width) + 2)
        ' Source Type Ctrls 
        tSize = New SizeF(0, 0)
        Dim nSourceTypeItemHeight As Integer = 0
        Dim nSourceTypeItemWidth As Integer = 0
        ' The combo item size is the widest and tallest entry of the source-type list; with an
        ' empty list, CByte of -1 raises an OverflowException here.
        For nCnt As Byte = 0 To CByte(Translations.m_sSourceTypeListTxt.Length - 1)
            tSize = Main.g_tGraphics.MeasureString(Translations.m_sSourceTypeListTxt(nCnt), GLOBAL_DEF_FONT)
            nSourceTypeItemHeight = CInt(Math.Max(nSourceTypeItemHeight, Fix(tSize.Height) + 2))
            nSourceTypeItemWidth = CInt(Math.Max(nSourceTypeItemWidth, Fix(tSize.Width) + 2))
        Next
        ' ItemHeight is set on the first combo before its Height is read, so the row height
        ' follows the measured item height; all eight combos then get that same height.
        m_tCmb(0).ItemHeight = nSourceTypeItemHeight
        Dim nSourceTypeCmbHeight As Integer = m_tCmb(0).Height
        ' For example, a widest entry measuring 112 pixels gives a 137 pixel combo.
        Dim nSourceTypeCmbWidth As Integer = nSourceTypeItemWidth + 25 'Add Spc for Scroll Bar
        ' Source Type Reset and Apply Buttons
        tSize = Main.g_tGraphics.MeasureString(m_btnSTReset.Text, GLOBAL_DEF_FONT)
        ' Both buttons get the larger text size of the two, plus 20 in width and 10 in height, so
        ' they line up as a matched pair.
        nMinBtnWidth = CInt(Fix(tSize.Width) + 20)
        nMinBtnHeight = CInt(Fix(tSize.Height) + 10)
        tSize = Main.g_tGraphics.MeasureString(m_btnSTApply.Text, GLOBAL_DEF_FONT)
        nMinBtnWidth = CInt(Math.Max(nMinBtnWidth, Fix(tSize.Width) + 20))
        nMinBtnHeight = CInt(Math.Max(nMinBtnHeight, Fix(tSize.Height) + 10))

        ' Get Max Height and Width
        ' Half Height
        fHalfHeight = Math.Max(nInLblHeight, nInNameLblHeight)
        fHalfHeight = Math.Max(fHalfHeight, nSourceTypeCmbHeight)
        fDeltaHeight = fHalfHeight + 10
        ' Half Width
        fHalfWidth = Math.Max(nSourceTypesLblWidth, nSourceTypeCmbWidth)

        ' Delta Height
        Dim fDeltaHeightSourceTypeLbl As Integer = nSourceTypesLblHeight + 10
        ' Height of the full eight-row block without the trailing gap: with a 21 pixel row, 8 * 31
        ' - 10 = 238.
        Dim fDeltaHeightIns As Integer = 8 * (fHalfHeight + 10) - 10

        ' Delta Width
        Dim fDeltaWidthIns As Integer = nInsLblWidth + 10
        Dim fDeltaWidthIn As Integer = nInLblWidth + 5
        Dim fDeltaWidthInName As Integer = nInNameLblWidth + 5

        ' Get Default Delta
        Dim fDeltaSourceTypeName As Integer = 0
        ' Each offset centers a control in its slot by halving the spare space with integer
        ' division, e.g. a 30 pixel caption in the 238 pixel block gets (238 - 30) \ 2 = 104; a
        ' control as large as its slot keeps 0.
        If nSourceTypesLblWidth < fHalfWidth Then
            fDeltaSourceTypeName = (fHalfWidth - nSourceTypesLblWidth) \ 2
        End If
        Dim fDeltaIns As Integer = 0
        If nInsLblHeight < fDeltaHeightIns Then
            fDeltaIns = (fDeltaHeightIns - nInsLblHeight) \ 2
        End If
        Dim fDeltaIn As Integer = 0
        If nInLblHeight < fHalfHeight Then
            fDeltaIn = (fHalfHeight - nInLblHeight) \ 2
        End If
        Dim fDeltaInName As Integer = 0
        If nInNameLblHeight < fHalfHeight Then
            fDeltaInName = (fHalfHeight - nInNameLblHeight) \ 2
        End If
        Dim fDeltaSourceType As Integer = 0
        Dim fDeltaSourceTypeHeight As Integer = 0
        If nSourceTypeCmbHeight < fHalfHeight Then
            fDeltaSourceTypeHeight = (fHalfHeight - nSourceTypeCmbHeight) \ 2
        End If
        If nSourceTypeCmbWidth < fHalfWidth Then
            fDeltaSourceType = (fHalfWidth - nSourceTypeCmbWidth) \ 2
        End If

        ' Set SourceType Name
        m_tSourceTypesLbl.Size = New Size(nSourceTypesLblWidth, nSourceTypesLblHeight)
        ' The header's x is the sum of the three left column widths and margins, the same base the
        ' combos use, so it sits centered over them at y 10.
        m_tSourceTypesLbl.Location = New Point(5 + fDeltaWidthIns + fDeltaWidthIn + fDeltaWidthInName + 5 + fDeltaSourceTypeName, 10)
        Main.tabSourceTypes.Controls.Add(m_tSourceTypesLbl)

        ' Set Ins
        m_tInsLbl.Size = New Size(nInsLblWidth, nInsLblHeight)
        ' The Ins caption starts just below the header row and moves down by fDeltaIns to sit
        ' midway along the eight rows.
        m_tInsLbl.Location = New Point(10, 5 + fDeltaHeightSourceTypeLbl + fDeltaIns + 5)
        Main.tabSourceTypes.Controls.Add(m_tInsLbl)

        ' Each of the three row loops starts from the same top, adds its own centering offset and
        ' steps by fDeltaHeight, so row n of every column shares one band.
        fDeltaY = 5 + fDeltaHeightSourceTypeLbl + 5 + fDeltaIn

        ' Set Ins Lbl
        For nCnt As Byte = 0 To 7
            m_tInLbl(nCnt).Size = New Size(nInLblWidth, nInLblHeight)
            m_tInLbl(nCnt).Location = New Point(5 + fDeltaWidthIns + 5, fDeltaY)
            Main.tabSourceTypes.Controls.Add(m_tInLbl(nCnt))
            fDeltaY += fDeltaHeight
        Next

        fDeltaY = 5 + fDeltaHeightSourceTypeLbl + 5 + fDeltaInName

        ' Set Ins Name Lbl
        For nCnt As Byte = 0 To 7
            m_tInNameLbl(nCnt).Size = New Size(nInNameLblWidth, nInNameLblHeight)
            ' Name labels start after the Ins column, the In column and a 5 pixel gap.
            m_tInNameLbl(nCnt).Location = New Point(5 + fDeltaWidthIns + fDeltaWidthIn + 5, fDeltaY)
            Main.tabSourceTypes.Controls.Add(m_tInNameLbl(nCnt))
            fDeltaY += fDeltaHeight
        Next

        fDeltaY = 5 + fDeltaHeightSourceTypeLbl + 5 + fDeltaSourceTypeHeight

        ' Set SourceType Ctrl
        For nCnt As Byte = 0 To 7
            m_tCmb(nCnt).ItemHeight = nSourceTypeItemHeight
            m_tCmb(nCnt).DropDownWidth = nSourceTypeItemWidth
            m_tCmb(nCnt).Size = New Size(nSourceTypeCmbWidth, nSourceTypeCmbHeight)
            ' Combos start after all three left columns plus margins, shifted right when the
            ' header is wider than the combo.
            m_tCmb(nCnt).Location = New Point(5 + fDeltaWidthIns + fDeltaWidthIn + fDeltaWidthInName + 5 + fDeltaSourceType, fDeltaY)
            Main.tabSourceTypes.Controls.Add(m_tCmb(nCnt))
            fDeltaY += fDeltaHeight
        Next

        ' Set Source Type Buttons
        m_btnSTReset.Size = New Size(nMinBtnWidth, nMinBtnHeight)
        ' Reset goes 10 pixels under the last combo at the combo column's left edge; Apply follows
        ' 5 pixels to its right.
        m_btnSTReset.Location = New Point(m_tCmb(7).Location.X, m_tCmb(7).Location.Y + m_tCmb(7).Height + 10)
        Main.tabSourceTypes.Controls.Add(m_btnSTReset)
        m_btnSTApply.Size = New Size(nMinBtnWidth, nMinBtnHeight)
        m_btnSTApply.Location = New Point(m_btnSTReset.Location.X + m_btnSTReset.Size.Width + 5, m_btnSTReset.Location.Y)
        Main.tabSourceTypes.Controls.Add(m_btnSTApply)

    End Sub


    ''' <summary>
    ''' Copies each enabled input's display name into its name label; disabled inputs are skipped so
    ''' the blank set for them in UpdCtrlsSourcesTypes stays.
    ''' </summary>
    Private Sub UpdNamesCtrlsValues()
        For nCnt As Byte = 0 To 7
            If (Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nCnt)) Then
                Continue For
            End If
            ' Update Input Name Edit Box if Value changed (to avoid null blank if not different)
            If String.Compare(m_tInNameLbl(nCnt).Text, Main.CurrMatrixParams.m_tAudioInputs(nCnt).m_sNameDisplayTxt) <> 0 Then
                m_tInNameLbl(nCnt).Text = Main.CurrMatrixParams.m_tAudioInputs(nCnt).m_sNameDisplayTxt
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the detection panel: an outer box holding the music and speech boxes, each with
    ''' threshold, detect time and release time rows of label, text box and unit, then a Reset/Apply
    ''' pair. The bounds shown in the tooltips (-50 to 0, 10 to 100, 10 to 10000) match the ones
    ''' IsModDetectParamsValid enforces.
    ''' </summary>
    Private Sub InitModDetectParamsCtrls()
        Dim fHalfHeight, fDeltaHeight As Integer
        Dim fHalfWidthLbl, fHalfWidthTxt, fHalfWidthUnit As Integer
        Dim fDeltaWidthLbl, fDeltaWidthTxt, fDeltaWidthUnit As Integer

        Dim fHeight As Integer = 0

        ' Balloon style and the title apply to every tooltip on this tab, including the input
        ' tooltips set in TabEnter.
        m_ttGlobal.IsBalloon = True
        m_ttGlobal.ToolTipTitle = Translations.m_sInfoTxt

        ' Modified Detect Parameters
        m_tGrpModDetectParams = New GroupBox
        m_tGrpModDetectParams.Text = Translations.m_sModDetectParamsTxt

        ' Modified Detect Parameters for CH
        m_tGrpGroupBox(0) = New GroupBox
        m_tGrpGroupBox(0).Text = Translations.m_sMusicTxt

        ' Modified Detect Parameters for SP
        m_tGrpGroupBox(1) = New GroupBox
        m_tGrpGroupBox(1).Text = Translations.m_sSpeechTxt

        For nSourceType As Byte = 0 To 1
            ' Initialize Threshold Ctrls
            m_tLblThreshold(nSourceType) = New Label
            m_tLblThreshold(nSourceType).AutoSize = False
            m_tLblThreshold(nSourceType).FlatStyle = FlatStyle.System
            m_tLblThreshold(nSourceType).TextAlign = ContentAlignment.MiddleCenter
            m_tLblThreshold(nSourceType).BorderStyle = BorderStyle.None
            m_tLblThreshold(nSourceType).Text = Translations.m_sThresholdTxt
            ' Both the label and its text box show the same range tooltip, built by replacing
            ' %sMinValue% and %sMaxValue% with the bounds.
            m_ttGlobal.SetToolTip(m_tLblThreshold(nSourceType), Translations.m_sThresholdBetweenTxt.Replace("%sMinValue%", CShort(-50).ToString()).Replace("%sMaxValue%", CShort(0).ToString()))
        Next

        For nSourceType As Byte = 0 To 1
            ' Initialize Detect Time Ctrls
            m_tLblDetectTime(nSourceType) = New Label
            m_tLblDetectTime(nSourceType).AutoSize = False
            m_tLblDetectTime(nSourceType).FlatStyle = FlatStyle.System
            m_tLblDetectTime(nSourceType).TextAlign = ContentAlignment.MiddleCenter
            m_tLblDetectTime(nSourceType).BorderStyle = BorderStyle.None
            m_tLblDetectTime(nSourceType).Text = Translations.m_sDetectTimeTxt
            m_ttGlobal.SetToolTip(m_tLblDetectTime(nSourceType), Translations.m_sDetectTimeBetweenTxt.Replace("%sMinValue%", CShort(10).ToString()).Replace("%sMaxValue%", CShort(100).ToString()))
        Next

        For nSourceType As Byte = 0 To 1
            ' Initialize Release Time Ctrls
            m_tLblReleaseTime(nSourceType) = New Label
            m_tLblReleaseTime(nSourceType).AutoSize = False
            m_tLblReleaseTime(nSourceType).FlatStyle = FlatStyle.System
            m_tLblReleaseTime(nSourceType).TextAlign = ContentAlignment.MiddleCenter
            m_tLblReleaseTime(nSourceType).BorderStyle = BorderStyle.None
            m_tLblReleaseTime(nSourceType).Text = Translations.m_sReleaseTimeTxt
            m_ttGlobal.SetToolTip(m_tLblReleaseTime(nSourceType), Translations.m_sReleaseTimeBetweenTxt.Replace("%sMinValue%", CStr(10)).Replace("%sMaxValue%", CStr(10000)))
        Next

        For nSourceType As Byte = 0 To 1
            ' Initialize Threshold Text Ctrls
            m_tTxtThreshold(nSourceType) = New TextBox
            m_tTxtThreshold(nSourceType).AutoSize = False
            m_tTxtThreshold(nSourceType).ForeColor = Color.Blue
            m_tTxtThreshold(nSourceType).TextAlign = HorizontalAlignment.Center
            m_tTxtThreshold(nSourceType).BorderStyle = BorderStyle.None
            ' Three characters fit the widest threshold text "-50"; detect time also allows 3 for
            ' "100" and release time 5 for "10000".
            m_tTxtThreshold(nSourceType).MaxLength = 3
            m_ttGlobal.SetToolTip(m_tTxtThreshold(nSourceType), Translations.m_sThresholdBetweenTxt.Replace("%sMinValue%", CShort(-50).ToString()).Replace("%sMaxValue%", CShort(0).ToString()))
        Next

        For nSourceType As Byte = 0 To 1
            ' Initialize Detect Time Text Ctrls
            m_tTxtDetectTime(nSourceType) = New TextBox
            m_tTxtDetectTime(nSourceType).AutoSize = False
            m_tTxtDetectTime(nSourceType).ForeColor = Color.Blue
            m_tTxtDetectTime(nSourceType).TextAlign = HorizontalAlignment.Center
            m_tTxtDetectTime(nSourceType).BorderStyle = BorderStyle.None
            m_tTxtDetectTime(nSourceType).MaxLength = 3
            m_ttGlobal.SetToolTip(m_tTxtDetectTime(nSourceType), Translations.m_sDetectTimeBetweenTxt.Replace("%sMinValue%", CShort(10).ToString()).Replace("%sMaxValue%", CShort(100).ToString()))
        Next

        For nSourceType As Byte = 0 To 1
            ' Initialize Release Time Text Ctrls
            m_tTxtReleaseTime(nSourceType) = New TextBox
            m_tTxtReleaseTime(nSourceType).AutoSize = False
            m_tTxtReleaseTime(nSourceType).ForeColor = Color.Blue
            m_tTxtReleaseTime(nSourceType).TextAlign = HorizontalAlignment.Center
            m_tTxtReleaseTime(nSourceType).BorderStyle = BorderStyle.None
            m_tTxtReleaseTime(nSourceType).MaxLength = 5
            m_ttGlobal.SetToolTip(m_tTxtReleaseTime(nSourceType), Translations.m_sReleaseTimeBetweenTxt.Replace("%sMinValue%", CStr(10)).Replace("%sMaxValue%", CStr(10000)))
        Next

        For nSourceType As Byte = 0 To 1
            ' Initialize Threshold Unit Ctrls
            m_tLblThresholdUnit(nSourceType) = New Label
            m_tLblThresholdUnit(nSourceType).AutoSize = False
            m_tLblThresholdUnit(nSourceType).FlatStyle = FlatStyle.System
            m_tLblThresholdUnit(nSourceType).TextAlign = ContentAlignment.MiddleCenter
            m_tLblThresholdUnit(nSourceType).BorderStyle = BorderStyle.None
            ' Unit captions are fixed text and are not taken from Translations.
            m_tLblThresholdUnit(nSourceType).Text = "dBm"
        Next

        For nSourceType As Byte = 0 To 1
            ' Initialize Detect Time Unit Ctrls
            m_tLblDetectTimeUnit(nSourceType) = New Label
            m_tLblDetectTimeUnit(nSourceType).AutoSize = False
            m_tLblDetectTimeUnit(nSourceType).FlatStyle = FlatStyle.System
            m_tLblDetectTimeUnit(nSourceType).TextAlign = ContentAlignment.MiddleCenter
            m_tLblDetectTimeUnit(nSourceType).BorderStyle = BorderStyle.None
            m_tLblDetectTimeUnit(nSourceType).Text = "ms"
        Next

        For nSourceType As Byte = 0 To 1
            ' Initialize Release Time Unit Ctrls
            m_tLblReleaseTimeUnit(nSourceType) = New Label
            m_tLblReleaseTimeUnit(nSourceType).AutoSize = False
            m_tLblReleaseTimeUnit(nSourceType).FlatStyle = FlatStyle.System
            m_tLblReleaseTimeUnit(nSourceType).TextAlign = ContentAlignment.MiddleCenter
            m_tLblReleaseTimeUnit(nSourceType).BorderStyle = BorderStyle.None
            m_tLblReleaseTimeUnit(nSourceType).Text = "ms"
        Next

        For nSourceType As Byte = 0 To 1
            ' Initialize Reset and Apply Button
            m_btnMDPReset(nSourceType) = New Button
            m_btnMDPReset(nSourceType).UseVisualStyleBackColor = True
            m_btnMDPReset(nSourceType).TextAlign = ContentAlignment.MiddleCenter
            m_btnMDPReset(nSourceType).Text = Translations.m_sResetTxt
            ' Both panels share one Reset and one Apply handler; the Tag set below tells them
            ' which panel was clicked.
            AddHandler m_btnMDPReset(nSourceType).Click, AddressOf m_btnMDPReset_Click
            m_btnMDPApply(nSourceType) = New Button
            m_btnMDPApply(nSourceType).UseVisualStyleBackColor = True
            m_btnMDPApply(nSourceType).TextAlign = ContentAlignment.MiddleCenter
            m_btnMDPApply(nSourceType).Text = Translations.m_sApplyTxt
            AddHandler m_btnMDPApply(nSourceType).Click, AddressOf m_btnMDPApply_Click
        Next

        ' The Tag holds the SOURCE_TYPE_T value, not the array index; handlers and
        ' UpdModDetectParamsCtrls map it back to 0 for music or 1 for speech.
        m_btnMDPReset(0).Tag = SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC
        m_btnMDPApply(0).Tag = SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC
        m_btnMDPReset(1).Tag = SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH
        m_btnMDPApply(1).Tag = SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH

        ' Get Half Height
        Dim tSize As SizeF
        Dim nThresholdLblHeight, nThresholdLblWidth As Integer
        Dim nDetectTimeLblHeight, nDetectTimeLblWidth As Integer
        Dim nReleaseTimeLblHeight, nReleaseTimeLblWidth As Integer
        Dim nThresholdTxtHeight, nThresholdTxtWidth As Integer
        Dim nDetectTimeTxtHeight, nDetectTimeTxtWidth As Integer
        Dim nReleaseTimeTxtHeight, nReleaseTimeTxtWidth As Integer
        ' Get Threhold Label Height and Minimum Width
        tSize = Main.g_tGraphics.MeasureString(m_tLblThreshold(0).Text, GLOBAL_DEF_FONT)
        ' Label sizes are measured once from the music panel; the speech panel shows the same
        ' captions and reuses them.
        nThresholdLblHeight = CInt(Fix(tSize.Height) + 2)
        nThresholdLblWidth = CInt(Fix(tSize.Width) + 2)
        ' Get Detect Time Label Height and Minimum Width
        tSize = Main.g_tGraphics.MeasureString(m_tLblDetectTime(0).Text, GLOBAL_DEF_FONT)
        nDetectTimeLblHeight = CInt(Fix(tSize.Height) + 2)
        nDetectTimeLblWidth = CInt(Fix(tSize.Width) + 2)
        ' Get Release Time Label Height and Minimum Width
        tSize = Main.g_tGraphics.MeasureString(m_tLblReleaseTime(0).Text, GLOBAL_DEF_FONT)
        nReleaseTimeLblHeight = CInt(Fix(tSize.Height) + 2)
        nReleaseTimeLblWidth = CInt(Fix(tSize.Width) + 2)

        ' Get Threhold Text Height and Minimum Width
        tSize = Main.g_tGraphics.MeasureString(CShort(0).ToString, GLOBAL_DEF_FONT)
        Dim ThresholdMaxSize As SizeF = tSize
        tSize = Main.g_tGraphics.MeasureString(CShort(-50).ToString, GLOBAL_DEF_FONT)
        Dim ThresholdMinSize As SizeF = tSize
        nThresholdTxtHeight = CInt(Math.Max(Fix(ThresholdMaxSize.Height) + 2, Fix(ThresholdMinSize.Height) + 2))
        nThresholdTxtWidth = CInt(Math.Max(Fix(ThresholdMaxSize.Width) + 2, Fix(ThresholdMinSize.Width) + 2))
        ' Get Detect Time Text Height and Minimum Width
        tSize = Main.g_tGraphics.MeasureString(CShort(100).ToString, GLOBAL_DEF_FONT)
        Dim DetectTimeMaxSize As SizeF = tSize
        tSize = Main.g_tGraphics.MeasureString(CShort(10).ToString, GLOBAL_DEF_FONT)
        Dim DetectTimeMinSize As SizeF = tSize
        nDetectTimeTxtHeight = CInt(Math.Max(Fix(DetectTimeMaxSize.Height) + 2, Fix(DetectTimeMinSize.Height) + 2))
        nDetectTimeTxtWidth = CInt(Math.Max(Fix(DetectTimeMaxSize.Width) + 2, Fix(DetectTimeMinSize.Width) + 2))
        ' Get Release Time Text Height and Minimum Width
        tSize = Main.g_tGraphics.MeasureString(CShort(10000).ToString, GLOBAL_DEF_FONT)
        Dim ReleaseTimeMaxSize As SizeF = tSize
        tSize = Main.g_tGraphics.MeasureString(CShort(10).ToString, GLOBAL_DEF_FONT)
        Dim ReleaseTimeMinSize As SizeF = tSize
        nReleaseTimeTxtHeight = CInt(Math.Max(Fix(ReleaseTimeMaxSize.Height) + 2, Fix(ReleaseTimeMinSize.Height) + 2))
        nReleaseTimeTxtWidth = CInt(Math.Max(Fix(ReleaseTimeMaxSize.Width) + 2, Fix(ReleaseTimeMinSize.Width) + 2))

        Dim nThresholdUnitHeight, nDetectTimeUnitHeight, nReleaseTimeUnitHeight As Integer
        Dim nThresholdUnitWidth, nDetectTimeUnitWidth, nReleaseTimeUnitWidth As Integer
        ' Get Threhold Unit Height and Minimum Width
        tSize = Main.g_tGraphics.MeasureString(m_tLblThresholdUnit(0).Text, GLOBAL_DEF_FONT)
        nThresholdUnitHeight = CInt(Fix(tSize.Height) + 2)
        nThresholdUnitWidth = CInt(Fix(tSize.Width) + 2)
        ' Get Detect Time Unit Height and Minimum Width
        tSize = Main.g_tGraphics.MeasureString(m_tLblDetectTimeUnit(0).Text, GLOBAL_DEF_FONT)
        nDetectTimeUnitHeight = CInt(Fix(tSize.Height) + 2)
        nDetectTimeUnitWidth = CInt(Fix(tSize.Width) + 2)
        ' Get Release Time Unit Height and Minimum Width
        tSize = Main.g_tGraphics.MeasureString(m_tLblReleaseTimeUnit(0).Text, GLOBAL_DEF_FONT)
        nReleaseTimeUnitHeight = CInt(Fix(tSize.Height) + 2)
        nReleaseTimeUnitWidth = CInt(Fix(tSize.Width) + 2)

        ' Get Reset and Apply Buttons Size
        tSize = Main.g_tGraphics.MeasureString(m_btnMDPReset(0).Text, GLOBAL_DEF_FONT)
        ' Panel buttons get the larger text size of Reset and Apply plus 20 by 10, as for the
        ' source-type buttons.
        Dim nBtnMinWidth As Integer = CInt(Fix(tSize.Width) + 20)
        Dim nBtnMinHeight As Integer = CInt(Fix(tSize.Height) + 10)
        tSize = Main.g_tGraphics.MeasureString(m_btnMDPApply(0).Text, GLOBAL_DEF_FONT)
        nBtnMinWidth = CInt(Math.Max(nBtnMinWidth, Fix(tSize.Width) + 20))
        nBtnMinHeight = CInt(Math.Max(nBtnMinHeight, Fix(tSize.Height) + 10))

        ' Get Max Height
        fHalfHeight = Math.Max(nThresholdLblHeight, nThresholdTxtHeight)
        fHalfHeight = Math.Max(fHalfHeight, nThresholdUnitHeight)
        fDeltaHeight = fHalfHeight + 10

        ' Get Max Width
        ' Labels
        fHalfWidthLbl = Math.Max(nThresholdLblWidth, nDetectTimeLblWidth)
        fHalfWidthLbl = Math.Max(fHalfWidthLbl, nReleaseTimeLblWidth)
        fDeltaWidthLbl = fHalfWidthLbl + 10
        ' Text Boxes
        fHalfWidthTxt = Math.Max(nThresholdTxtWidth, nDetectTimeTxtWidth)
        fHalfWidthTxt = Math.Max(fHalfWidthTxt, nReleaseTimeTxtWidth)
        fDeltaWidthTxt = fHalfWidthTxt + 10
        ' Units
        fHalfWidthUnit = Math.Max(nThresholdUnitWidth, nDetectTimeUnitWidth)
        fHalfWidthUnit = Math.Max(fHalfWidthUnit, nReleaseTimeUnitWidth)
        fDeltaWidthUnit = fHalfWidthUnit + 10

        ' Get Delta Positions
        Dim fDeltaThresholdLblWidth As Integer = 0
        If nThresholdLblWidth < fHalfWidthLbl Then
            fDeltaThresholdLblWidth = (fHalfWidthLbl - nThresholdLblWidth) \ 2
        End If
        Dim fDeltaDetectTimeLblWidth As Integer = 0
        If nDetectTimeLblWidth < fHalfWidthLbl Then
            fDeltaDetectTimeLblWidth = (fHalfWidthLbl - nDetectTimeLblWidth) \ 2
        End If
        Dim fDeltaReleaseTimeLblWidth As Integer = 0
        If nReleaseTimeLblWidth < fHalfWidthLbl Then
            fDeltaReleaseTimeLblWidth = (fHalfWidthLbl - nReleaseTimeLblWidth) \ 2
        End If
        Dim fDeltaThresholdTxtWidth As Integer = 0
        If nThresholdTxtWidth < fHalfWidthTxt Then
            fDeltaThresholdTxtWidth = (fHalfWidthTxt - nThresholdTxtWidth) \ 2
        End If
        Dim fDeltaDetectTimeTxtWidth As Integer = 0
        If nDetectTimeTxtWidth < fHalfWidthTxt Then
            fDeltaDetectTimeTxtWidth = (fHalfWidthTxt - nDetectTimeTxtWidth) \ 2
        End If
        Dim fDeltaReleaseTimeTxtWidth As Integer = 0
        If nReleaseTimeTxtWidth < fHalfWidthTxt Then
            fDeltaReleaseTimeTxtWidth = (fHalfWidthTxt - nReleaseTimeTxtWidth) \ 2
        End If
        Dim fDeltaThresholdUnitWidth As Integer = 0
        If nThresholdUnitWidth < fHalfWidthUnit Then
            fDeltaThresholdUnitWidth = (fHalfWidthUnit - nThresholdUnitWidth) \ 2
        End If
        Dim fDeltaDetectTimeUnitWidth As Integer = 0
        If nDetectTimeUnitWidth < fHalfWidthUnit Then
            fDeltaDetectTimeUnitWidth = (fHalfWidthUnit - nDetectTimeUnitWidth) \ 2
        End If
        Dim fDeltaReleaseTimeUnitWidth As Integer = 0
        If nReleaseTimeUnitWidth < fHalfWidthUnit Then
            fDeltaReleaseTimeUnitWidth = (fHalfWidthUnit - nReleaseTimeUnitWidth) \ 2
        End If

        ' Set Mod Detect Params Group Y Position
        fHeight = m_btnSTApply.Location.Y + m_btnSTApply.Size.Height + 50
        ' Set Y args
        Dim nY As Integer = 25

        For nSourceType As Byte = 0 To 1
            ' Set Threshold Label
            m_tLblThreshold(nSourceType).Size = New Size(nThresholdLblWidth, nThresholdLblHeight)
            ' Labels use a 15 pixel left margin, while the text and unit columns are placed from a
            ' 10 pixel base plus the preceding column widths.
            m_tLblThreshold(nSourceType).Location = New Point(15 + fDeltaThresholdLblWidth, nY)
            m_tGrpGroupBox(nSourceType).Controls.Add(m_tLblThreshold(nSourceType))
        Next
        For nSourceType As Byte = 0 To 1
            ' Set Threshold Text Box
            m_tTxtThreshold(nSourceType).Size = New Size(nThresholdTxtWidth, nThresholdTxtHeight)
            m_tTxtThreshold(nSourceType).Location = New Point(10 + fDeltaWidthLbl + 5 + fDeltaThresholdTxtWidth, nY)
            m_tGrpGroupBox(nSourceType).Controls.Add(m_tTxtThreshold(nSourceType))
        Next
        For nSourceType As Byte = 0 To 1
            ' Set Threshold Unit Label
            m_tLblThresholdUnit(nSourceType).Size = New Size(nThresholdUnitWidth, nThresholdUnitHeight)
            m_tLblThresholdUnit(nSourceType).Location = New Point(10 + fDeltaWidthLbl + fDeltaWidthTxt + 5 + fDeltaThresholdUnitWidth, nY)
            m_tGrpGroupBox(nSourceType).Controls.Add(m_tLblThresholdUnit(nSourceType))
        Next

        nY += fDeltaHeight

        ' Loop for Detect Time
        For nSourceType As Byte = 0 To 1
            ' Set Detect Time Label
            m_tLblDetectTime(nSourceType).Size = New Size(nDetectTimeLblWidth, nDetectTimeLblHeight)
            m_tLblDetectTime(nSourceType).Location = New Point(15 + fDeltaDetectTimeLblWidth, nY)
            m_tGrpGroupBox(nSourceType).Controls.Add(m_tLblDetectTime(nSourceType))
        Next
        For nSourceType As Byte = 0 To 1
            ' Set Detect Time Text Box
            m_tTxtDetectTime(nSourceType).Size = New Size(nDetectTimeTxtWidth, nDetectTimeTxtHeight)
            m_tTxtDetectTime(nSourceType).Location = New Point(10 + fDeltaWidthLbl + 5 + fDeltaDetectTimeTxtWidth, nY)
            m_tGrpGroupBox(nSourceType).Controls.Add(m_tTxtDetectTime(nSourceType))
        Next
        For nSourceType As Byte = 0 To 1
            ' Set Detect Time Unit Label
            m_tLblDetectTimeUnit(nSourceType).Size = New Size(nDetectTimeUnitWidth, nDetectTimeUnitHeight)
            m_tLblDetectTimeUnit(nSourceType).Location = New Point(10 + fDeltaWidthLbl + fDeltaWidthTxt + 5 + fDeltaDetectTimeUnitWidth, nY)
            m_tGrpGroupBox(nSourceType).Controls.Add(m_tLblDetectTimeUnit(nSourceType))
        Next

        nY += fDeltaHeight

        'Loop for Release Time
        For nSourceType As Byte = 0 To 1
            ' Set Release Time Label
            m_tLblReleaseTime(nSourceType).Size = New Size(nReleaseTimeLblWidth, nReleaseTimeLblHeight)
            m_tLblReleaseTime(nSourceType).Location = New Point(15 + fDeltaReleaseTimeLblWidth, nY)
            m_tGrpGroupBox(nSourceType).Controls.Add(m_tLblReleaseTime(nSourceType))
        Next
        For nSourceType As Byte = 0 To 1
            ' Set Release Time Text Box
            m_tTxtReleaseTime(nSourceType).Size = New Size(nReleaseTimeTxtWidth, nReleaseTimeTxtHeight)
            m_tTxtReleaseTime(nSourceType).Location = New Point(10 + fDeltaWidthLbl + 5 + fDeltaReleaseTimeTxtWidth, nY)
            m_tGrpGroupBox(nSourceType).Controls.Add(m_tTxtReleaseTime(nSourceType))
        Next
        For nSourceType As Byte = 0 To 1
            ' Set Release Time Unit Label
            m_tLblReleaseTimeUnit(nSourceType).Size = New Size(nReleaseTimeUnitWidth, nReleaseTimeUnitHeight)
            m_tLblReleaseTimeUnit(nSourceType).Location = New Point(10 + fDeltaWidthLbl + fDeltaWidthTxt + 5 + fDeltaReleaseTimeUnitWidth, nY)
            m_tGrpGroupBox(nSourceType).Controls.Add(m_tLblReleaseTimeUnit(nSourceType))
        Next

        ' Increment Y
        nY += fDeltaHeight

        ' Set Margin Y
        nY += 10

        ' Loop for Reset and Apply Buttons
        For nSourceType As Byte = 0 To 1
            ' Set Reset and Apply Button
            m_btnMDPApply(nSourceType).Size = New Size(nBtnMinWidth, nBtnMinHeight)
            ' Apply is right-aligned to the end of the unit column: x is that column's right edge
            ' plus 5, minus the button width; Reset then goes 5 pixels to its left.
            m_btnMDPApply(nSourceType).Location = New Point(10 + fDeltaWidthLbl + fDeltaWidthTxt + fDeltaWidthUnit + 5 - m_btnMDPApply(nSourceType).Width, nY)
            m_tGrpGroupBox(nSourceType).Controls.Add(m_btnMDPApply(nSourceType))
            m_btnMDPReset(nSourceType).Size = New Size(nBtnMinWidth, nBtnMinHeight)
            m_btnMDPReset(nSourceType).Location = New Point(m_btnMDPApply(nSourceType).Location.X - 5 - m_btnMDPReset(nSourceType).Width, nY)
            m_tGrpGroupBox(nSourceType).Controls.Add(m_btnMDPReset(nSourceType))
        Next

        ' Set Group Box Size and Location
        m_tGrpGroupBox(0).Size = New Size(m_btnMDPApply(0).Location.X + m_btnMDPApply(0).Size.Width + 10, m_btnMDPApply(0).Location.Y + m_btnMDPApply(0).Size.Height + 10)
        m_tGrpGroupBox(0).Location = New Point(10, 20)
        m_tGrpModDetectParams.Controls.Add(m_tGrpGroupBox(0))

        m_tGrpGroupBox(1).Size = New Size(m_btnMDPApply(1).Location.X + m_btnMDPApply(1).Size.Width + 10, m_btnMDPApply(1).Location.Y + m_btnMDPApply(1).Size.Height + 10)
        ' The speech box sits 10 pixels right of the music box on the same top line.
        m_tGrpGroupBox(1).Location = New Point(m_tGrpGroupBox(0).Location.X + m_tGrpGroupBox(0).Size.Width + 10, 20)
        m_tGrpModDetectParams.Controls.Add(m_tGrpGroupBox(1))

        ' The outer height is taken from the music box alone, both inner boxes having identical
        ' layouts.
        m_tGrpModDetectParams.Size = New Size(m_tGrpGroupBox(1).Location.X + m_tGrpGroupBox(1).Size.Width + 10, m_tGrpGroupBox(0).Location.Y + m_tGrpGroupBox(0).Size.Height + 10)
        ' Placed 10 pixels right of the Ins caption so it lines up with the In label column.
        m_tGrpModDetectParams.Location = New Point(m_tInsLbl.Location.X + m_tInsLbl.Size.Width + 10, fHeight)
        Main.tabSourceTypes.Controls.Add(m_tGrpModDetectParams)

    End Sub

    ''' <summary>
    ''' Refreshes the combos and both detection panels from Main.CurrMatrixParams; Apply button
    ''' state is left to UpdCtrlsHostSystem.
    ''' </summary>
    Private Sub UpdCtrls()
        UpdCtrlsSourcesTypes()          ' Update Sources Types values
        UpdModDetectParamsCtrls(SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC)
        UpdModDetectParamsCtrls(SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH)
    End Sub

    ''' <summary>
    ''' Disables all three Apply buttons for the multi-supervision host type and enables them for
    ''' any other; Reset buttons stay usable either way.
    ''' </summary>
    Private Sub UpdCtrlsHostSystem()
        ' Update Host System Dependent Controls only if Changed (Not systematic update or win enable status change)
        If Main.CurrHostSystemType = DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION Then
            ' Apply Button Disable
            If m_btnSTApply.Enabled Then
                m_btnSTApply.Enabled = False
            End If
            For nIndex As Integer = 0 To 1
                ' Threshold, DetectTime, ReleaseTime Detection Apply Button Disable
                If m_btnMDPApply(nIndex).Enabled Then
                    m_btnMDPApply(nIndex).Enabled = False
                End If
            Next
        Else
            ' Apply Button Enable
            If Not m_btnSTApply.Enabled Then
                m_btnSTApply.Enabled = True
            End If
            For nIndex As Integer = 0 To 1
                ' Threshold, DetectTime, ReleaseTime Detection Apply Button Enable
                If Not m_btnMDPApply(nIndex).Enabled Then
                    m_btnMDPApply(nIndex).Enabled = True
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Brings the eight combos in line with Main.CurrMatrixParams in three passes: rebuilding lists
    ''' when the input count changed, enabling entries 9 to 12 by extension card, then selecting
    ''' each input's current type.
    ''' </summary>
    Private Sub UpdCtrlsSourcesTypes()
        Dim bEnable As Boolean
        Dim nCurrSourceType As Byte = 0
        ' Lists are rebuilt only when the input count differs from the saved NbAudioIns, and each
        ' rebuild also resets the remembered selections through InitSourcesTypesSaveVars.
        If Main.CurrMatrixParams.m_tConfig.m_tNbAudioIns <> NbAudioIns Then
            ' Save New Value
            NbAudioIns = Main.CurrMatrixParams.m_tConfig.m_tNbAudioIns
            ' Init Saved Variables
            InitSourcesTypesSaveVars()
            For nInIndex As Byte = 0 To 7
                ' Only Enabled Inputs can change Source Type
                bEnable = Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nInIndex)
                If m_tInLbl(nInIndex).Enabled <> bEnable Then
                    m_tInLbl(nInIndex).Enabled = bEnable
                End If
                If m_tInNameLbl(nInIndex).Enabled <> bEnable Then
                    m_tInNameLbl(nInIndex).Enabled = bEnable
                End If
                If m_tCmb(nInIndex).Enabled <> bEnable Then
                    m_tCmb(nInIndex).Enabled = bEnable
                End If
                ' Clear All Present Items
                m_tCmb(nInIndex).Items.Clear()
                ' Unselect Value
                m_tCmb(nInIndex).SelectedIndex = -1
                If Not bEnable Then
                    ' Put Input Name to Blank
                    m_tInNameLbl(nInIndex).Text = ""
                Else
                    For nCnt As Byte = 0 To CByte(Translations.m_sSourceTypeListTxt.Length - 1)
                        ' Source Type List
                        If Not nInIndex = 4 And Not nInIndex = 5 And nCnt = 6 Then
                            Dim tCmbItem As New CustomComboBox.ComboBoxItem
                            tCmbItem.DisplayName = Translations.m_sSourceTypeListTxt(nCnt)
                            tCmbItem.IsEnabled = False
                            Me.m_tCmb(nInIndex).Items.Add(tCmbItem)
                        ElseIf nCnt >= 7 And nCnt <= 12 Then
                            Dim tCmbItem As New CustomComboBox.ComboBoxItem
                            tCmbItem.DisplayName = Translations.m_sSourceTypeListTxt(nCnt)
                            Me.m_tCmb(nInIndex).Items.Add(tCmbItem)
                        Else
                            Dim tCmbItem As New CustomComboBox.ComboBoxItem
                            tCmbItem.DisplayName = Translations.m_sSourceTypeListTxt(nCnt)
                            Me.m_tCmb(nInIndex).Items.Add(tCmbItem)
                        End If

                    Next
                End If
            Next
        End If
        ' Entries 9 to 12 are offered only when the current extension card is the SPDIF 2xDSNR
        ' type; with any other card they are disabled on every enabled input.
        Dim bIsCH_SP_DSNR_MUSIC_SPECH_option_enable As Boolean = False
        If Main.GetCurrXX3XXXExtensionCardType() = XX3XXX_EXTENSION_CARD_TYPE_T.XX3XXX_EXTENSION_CARD_SPDIF_2XDSNR Then
            bIsCH_SP_DSNR_MUSIC_SPECH_option_enable = True
        End If

        For nInIndex As Byte = 0 To 7
            ' Only Enabled Inputs can change Source Type
            bEnable = Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nInIndex)
            ' Nothing more to do if Input disabled
            If Not bEnable Then Continue For
            For nCnt As Byte = 0 To CByte(Translations.m_sSourceTypeListTxt.Length - 1)
                ' Source Type List
                If nCnt >= 9 And nCnt <= 12 Then

                    ' Indexing Items(nCnt) relies on the list already holding every entry from a
                    ' rebuild on this or an earlier call.
                    Dim tCmbItem As CustomComboBox.ComboBoxItem = CType(m_tCmb(nInIndex).Items(nCnt), CustomComboBox.ComboBoxItem)
                    If tCmbItem.IsEnabled <> bIsCH_SP_DSNR_MUSIC_SPECH_option_enable Then
                        tCmbItem.IsEnabled = bIsCH_SP_DSNR_MUSIC_SPECH_option_enable
                    End If
                End If
            Next
        Next

        For nInIndex As Byte = 0 To 7
            ' Only Enabled Inputs can change Source Type
            If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nInIndex) Then
                Continue For
            ElseIf Main.CurrMatrixParams.m_tSourcesTypes(nInIndex) < 0 Or Main.CurrMatrixParams.m_tSourcesTypes(nInIndex) > SOURCE_TYPE_T.SOURCE_TYPE_EXTERN Then
                Main.CurrMatrixParams.m_tSourcesTypes(nInIndex) = CType(0, SOURCE_TYPE_T)
            End If
            ' The last list entry holds the WB Sync Ref Source Type
            If Main.CurrMatrixParams.m_tSourcesTypes(nInIndex) = SOURCE_TYPE_T.SOURCE_TYPE_EXTERN Then
                ' SOURCE_TYPE_EXTERN maps to the last list index and every other type's value is
                ' used directly as its index; with, say, 14 entries, EXTERN selects index 13.
                nCurrSourceType = CByte(m_tCmb(nInIndex).Items.Count - 1)
            Else
                nCurrSourceType = CByte(Main.CurrMatrixParams.m_tSourcesTypes(nInIndex))
            End If
            If m_tCmb(nInIndex).SelectedIndex <> nCurrSourceType Then
                ' Setting SelectedIndex raises m_tCmb_SelectedIndexChanged, which already updates
                ' the exclusive entries and m_tPrevSourceType; the following lines record the same
                ' index and repeat the update with old and new equal, which leaves the new entry
                ' disabled in the other lists.
                m_tCmb(nInIndex).SelectedIndex = nCurrSourceType
                m_tPrevSourceType(nInIndex) = CType(nCurrSourceType, SOURCE_TYPE_T)
                ' UpdateMANSourcesTypes
                UpdMANCanalSourcesTypesItems(nInIndex)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keeps list entries 7 to 12 exclusive: the entry an input leaves is re-enabled in the other
    ''' enabled inputs' lists and the entry it takes is disabled there. The old index comes from
    ''' m_tPrevSourceType and the new one from the combo. Example: input 2 moving from entry 8 to 10
    ''' enables 8 and disables 10 in the other lists; moving from 3 to 5 changes nothing.
    ''' </summary>
    Private Sub UpdMANCanalSourcesTypesItems(ByVal p_nInIndex As Byte)
        Dim tCmbItem As CustomComboBox.ComboBoxItem
        ' !!! Check If Prev Source Type is MAN CHannel or if New one is Man Channel
        ' !!! Will not add items than Necessary
        ' !!! To avoid DropDown to shrink
        Dim bIsPrevValMANCh As Boolean = False
        Dim bIsNewValMANCh As Boolean = False
        If m_tPrevSourceType(p_nInIndex) >= 7 And m_tPrevSourceType(p_nInIndex) <= 12 Then
            bIsPrevValMANCh = True
        End If
        If m_tCmb(p_nInIndex).SelectedIndex >= 7 And m_tCmb(p_nInIndex).SelectedIndex <= 12 Then
            bIsNewValMANCh = True
        End If
        ' Returns at once when neither index is in 7 to 12, leaving the other lists untouched.
        If Not bIsPrevValMANCh And Not bIsNewValMANCh Then
            Exit Sub
        End If

        If bIsPrevValMANCh Then
            For nInIndex As Byte = 0 To 7
                ' Add Removed Prev Source Type 
                If nInIndex <> p_nInIndex Then
                    ' Nothing more to do if Input disabled
                    If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nInIndex) Then
                        Continue For
                    End If
                    ' The previous index is used directly as an item position in the other lists,
                    ' since all lists share one ordering.
                    tCmbItem = CType(m_tCmb(nInIndex).Items(System.Convert.ToByte(m_tPrevSourceType(p_nInIndex))), CustomComboBox.ComboBoxItem)
                    tCmbItem.IsEnabled = True
                End If
            Next
        End If

        If bIsNewValMANCh Then
            For nInIndex As Byte = 0 To 7
                ' Remove New Source Type 
                If nInIndex <> p_nInIndex Then
                    ' Nothing more to do if Input disabled
                    If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nInIndex) Then
                        Continue For
                    End If
                    ' The entry just selected is disabled in every other enabled list, so no
                    ' second input can pick it until it is released.
                    tCmbItem = CType(m_tCmb(nInIndex).Items(m_tCmb(p_nInIndex).SelectedIndex), CustomComboBox.ComboBoxItem)
                    tCmbItem.IsEnabled = False
                End If
            Next
        End If

    End Sub


    ''' <summary>
    ''' Writes one panel's stored threshold, detect time and release time into its text boxes, each
    ''' only when the text differs, so unchanged boxes are not rewritten. A source type matching
    ''' neither case leaves index 0, the music panel.
    ''' </summary>
    Private Sub UpdModDetectParamsCtrls(ByVal p_nSourceType As Byte)
        Dim nIndex As Byte = 0
        ' Convert Source Type to array Index
        Select Case p_nSourceType
            Case SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC
                nIndex = 0
            Case SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH
                nIndex = 1
        End Select
        ' Update Threshold value if changed
        If m_tTxtThreshold(nIndex).Text <> Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nThreshold.ToString() Then
            m_tTxtThreshold(nIndex).Text = Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nThreshold.ToString()
        End If
        ' Update Detect Time value if changed
        If m_tTxtDetectTime(nIndex).Text <> Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nDetectTime.ToString() Then
            m_tTxtDetectTime(nIndex).Text = Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nDetectTime.ToString()
        End If
        ' Update Release Time value if changed
        If m_tTxtReleaseTime(nIndex).Text <> Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nReleaseTime.ToString() Then
            m_tTxtReleaseTime(nIndex).Text = Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nReleaseTime.ToString()
        End If
    End Sub

    ''' <summary>
    ''' Resets every input's remembered selection to 0 after a list rebuild, so the next comparison
    ''' in m_tCmb_SelectedIndexChanged starts from the first entry.
    ''' </summary>
    Private Sub InitSourcesTypesSaveVars()
        ' Loop for All Inputs
        For nInIndex As Byte = 0 To 7
            ' Reset All 
            m_tPrevSourceType(nInIndex) = CType(0, SOURCE_TYPE_T)
        Next
    End Sub

    ''' <summary>
    ''' Runs the current polling request; source types or detection parameters changed on the
    ''' device update the configuration and the controls. False on a com failure.
    ''' </summary>
    Protected Overrides Function ExecCurrReq() As Boolean
        Select Case CurrReqType
            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_SOURCE_TYPES
                ' The first element of the eight-entry buffer goes to the driver call; on failure
                ' this step returns False before any stored type is touched.
                If Not GetInSourceTypes(_tabSourceType(0)) Then Return False
                _bIsSourceTypeModified = False
                ' Only differing inputs are copied, and the combos are refreshed once after the
                ' loop when any changed.
                For nInIndex As Byte = 0 To 7
                    If _tabSourceType(nInIndex) <> Main.CurrMatrixParams.m_tSourcesTypes(nInIndex) Then
                        Main.CurrMatrixParams.m_tSourcesTypes(nInIndex) = CType(_tabSourceType(nInIndex), SOURCE_TYPE_T)
                        _bIsSourceTypeModified = True
                    End If
                Next
                ' Update Sources Types values if changed
                If _bIsSourceTypeModified Then UpdCtrlsSourcesTypes()
            Case PollingSequence.COM_REQUEST_TYPE_T.COM_REQUEST_MOD_DETECT_PARAMS
                For nIndex As Byte = 0 To 1
                    ' The type sent with each read comes from the stored entry, not from the loop
                    ' index; UpdModDetectParamsCtrls maps that type back to a panel.
                    Dim nSourceType As Byte = CByte(Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_tSourceType)
                    ' A failed music read returns before the speech read is attempted.
                    If Not GetModDetectParams(nSourceType, _tabThreshold(nIndex), _tabDetectTime(nIndex), _tabReleaseTime(nIndex)) Then Return False
                    ' Any one of the three differing causes all three to be stored and the panel
                    ' redrawn.
                    If _tabThreshold(nIndex) <> Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nThreshold Or _
                       _tabDetectTime(nIndex) <> Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nDetectTime Or _
                       _tabReleaseTime(nIndex) <> Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nReleaseTime Then
                        Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nThreshold = _tabThreshold(nIndex)
                        Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nDetectTime = _tabDetectTime(nIndex)
                        Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nReleaseTime = _tabReleaseTime(nIndex)
                        ' Update Ctrls
                        UpdModDetectParamsCtrls(nSourceType)
                    End If
                Next
            Case Else
                ' Any other request goes to the base; when IsSeqModif is set afterward, the Apply
                ' buttons are re-evaluated for the host type.
                If Not MyBase.ExecCurrReq() Then Return False
                ' Update Ctrls Host System
                If IsSeqModif Then UpdCtrlsHostSystem()
        End Select
        Return True
    End Function


#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Shared by all eight combos, with the row taken from the Tag set at creation. An unchanged
    ''' selection returns at once; otherwise the exclusive entries are updated first and only then
    ''' is the new index recorded, since UpdMANCanalSourcesTypesItems reads the old one from
    ''' m_tPrevSourceType.
    ''' </summary>
    Private Sub m_tCmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Get Cmb Ctrl
        Dim tCrtl As CustomComboBox.CustomComboBoxImgFix = CType(sender, CustomComboBox.CustomComboBoxImgFix)
        ' Get Input Index
        Dim nInIndex As Byte = System.Convert.ToByte(tCrtl.Tag)
        If m_tCmb(nInIndex).SelectedIndex = CByte(m_tPrevSourceType(nInIndex)) Then
            Exit Sub
        End If
        UpdMANCanalSourcesTypesItems(nInIndex)
        m_tPrevSourceType(nInIndex) = CType(CByte(m_tCmb(nInIndex).SelectedIndex), SOURCE_TYPE_T)
    End Sub

    ''' <summary>
    ''' Drops unapplied selections by re-running UpdCtrlsSourcesTypes, which reselects each combo
    ''' from Main.CurrMatrixParams.
    ''' </summary>
    Private Sub m_btnSTReset_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Reset Source Types Ctrls
        UpdCtrlsSourcesTypes()

    End Sub

    ''' <summary>
    ''' Offline, each enabled input's selection is written to Main.CurrMatrixParams. Online, and
    ''' only when no other action is running, polling stops, g_bActionInProgr blocks other actions,
    ''' and each changed input is sent alone, followed by a read of its 16 priority states. A click
    ''' while connected with an action running does nothing.
    ''' </summary>
    Private Sub m_btnSTApply_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim nNewSourceType As Byte = 0
        Dim nSourceType As Byte = 0
        Dim nCurrSourceType As Byte = 0
        Dim bError As Boolean = False
        If Not Main.g_bConnected Then
            ' StoV Change Only Variables
            For nInIndex As Byte = 0 To 7
                ' Only Enabled Inputs can change Source Type
                If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nInIndex) Then
                    Continue For
                End If
                nNewSourceType = System.Convert.ToByte(m_tCmb(nInIndex).SelectedIndex)
                ' The last list index stands for SOURCE_TYPE_EXTERN; any other index is taken as
                ' the type value.
                If nNewSourceType = m_tCmb(nInIndex).Items.Count - 1 Then
                    Main.CurrMatrixParams.m_tSourcesTypes(nInIndex) = SOURCE_TYPE_T.SOURCE_TYPE_EXTERN
                Else
                    Main.CurrMatrixParams.m_tSourcesTypes(nInIndex) = CType(nNewSourceType, SOURCE_TYPE_T)
                End If
            Next
            ' Update Ctrls
            UpdCtrlsSourcesTypes()
        ElseIf Not Main.g_bActionInProgr Then
            StopPolling()
            Main.g_bActionInProgr = True

            Dim _nSourceType As Byte()
            Dim _nPriorityStatus As Byte()

            ' StoV Change Modified Variable
            For nInIndex As Byte = 0 To 7
                ' Only Enabled Inputs can change Source Type
                If Not Main.CurrMatrixParams.m_tConfig.m_tAudioInsEnable(nInIndex) Then
                    Continue For
                End If
                ' OLD
                ' Get Selected Item
                nNewSourceType = System.Convert.ToByte(m_tCmb(nInIndex).SelectedIndex)
                ' The stored type is turned into a list index the same way as in
                ' UpdCtrlsSourcesTypes, so the comparison below is index against index.
                If Main.CurrMatrixParams.m_tSourcesTypes(nInIndex) = SOURCE_TYPE_T.SOURCE_TYPE_EXTERN Then
                    nCurrSourceType = CByte(m_tCmb(nInIndex).Items.Count - 1)
                Else
                    nCurrSourceType = CByte(Main.CurrMatrixParams.m_tSourcesTypes(nInIndex))
                End If
                ' NEW
                If nNewSourceType = m_tCmb(nInIndex).Items.Count - 1 Then
                    nSourceType = SOURCE_TYPE_T.SOURCE_TYPE_EXTERN   ' The last list entry holds the WB Sync Ref Source Type
                Else
                    nSourceType = nNewSourceType
                End If
                ' If Value Changed Send Request 
                If nNewSourceType <> nCurrSourceType Then
                    If SetInSourceType(nInIndex, nSourceType) Then
                        ' The stored type changes only after the device accepts it; the two
                        ' 16-byte buffers then receive one entry per priority level for this
                        ' input.
                        Main.CurrMatrixParams.m_tSourcesTypes(nInIndex) = CType(nSourceType, SOURCE_TYPE_T)
                        _nSourceType = New Byte(15) {}
                        _nPriorityStatus = New Byte(15) {}
                        If GetInPriorities(nInIndex, _nSourceType(0), _nPriorityStatus(0)) Then
                            For nPriority As Byte = 0 To 15
                                ' Each nonzero status byte becomes True in the priority table
                                ' column of this input.
                                Main.CurrMatrixParams.m_tPriorities(nPriority, nInIndex).m_bState = System.Convert.ToBoolean(_nPriorityStatus(nPriority))
                            Next
                        Else
                            bError = True
                        End If
                    Else
                        bError = True
                    End If
                End If
            Next

            ' Host System Updated in MainPolling Function
            Main.g_bActionInProgr = False

            ' On any failure the combos are reset from Main.CurrMatrixParams, so inputs whose send
            ' failed show their old type again. The count starts at 0 on TabEnter and after a
            ' clean apply; failures raise it to 1, 2 and 3, and a failure seen at 3 closes the
            ' connection and returns without restarting polling.
            If bError Then
                ' Update Ctrls
                UpdCtrlsSourcesTypes()
                If ComErrorCounter = 3 Then
                    ' Close Com
                    Main.CloseCom()
                    Exit Sub
                Else
                    ComErrorCounter += 1
                End If
            Else
                ComErrorCounter = 0
            End If

            ' Polling resumes after both clean and failed applies, except when the connection was
            ' closed above.
            StartPolling()

        End If

    End Sub

    ''' <summary>
    ''' Restores the panel named by the button's Tag from Main.CurrMatrixParams; while connected it
    ''' does so only when no action is running.
    ''' </summary>
    Private Sub m_btnMDPReset_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim tCrtl As Button = CType(sender, Button)
        ' Get Source Type
        Dim nSourceType As Byte = System.Convert.ToByte(tCrtl.Tag)

        If (Not Main.g_bConnected) Then
            ' StoV Change Only Variables
            ' No Variable to change

            ' Update Ctrls
            UpdModDetectParamsCtrls(nSourceType)

        ElseIf Not Main.g_bActionInProgr Then
            ' Update Ctrls
            UpdModDetectParamsCtrls(nSourceType)
        End If
    End Sub

    ''' <summary>
    ''' Validates the clicked panel's three boxes first and stops at the first invalid one. Offline,
    ''' the values go straight into Main.CurrMatrixParams; online, polling stops and the device is
    ''' written only when at least one value differs from the stored one, with the store following
    ''' only on success.
    ''' </summary>
    Private Sub m_btnMDPApply_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim nNewDetectTime As Byte
        Dim nNewReleaseTime As UShort
        Dim nSourceType As Byte
        Dim nIndex As Byte = 0
        Dim bError As Boolean = False
        Dim nNewThreshold As Short

        Dim tCrtl As Button = CType(sender, Button)
        ' Get Source Type
        nSourceType = System.Convert.ToByte(tCrtl.Tag)

        ' Check Mod Detect Params Validity
        If Not IsModDetectParamsValid(nSourceType) Then
            Exit Sub
        End If

        ' Convert Source Type to array Index
        Select Case nSourceType
            Case SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC
                nIndex = 0
            Case SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH
                nIndex = 1
        End Select

        If Not Main.g_bConnected Then
            ' StoV Change Only Variables
            Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_tSourceType = CType(nSourceType, SOURCE_TYPE_T)
            Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nThreshold = System.Convert.ToInt16(m_tTxtThreshold(nIndex).Text)
            Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nDetectTime = System.Convert.ToByte(m_tTxtDetectTime(nIndex).Text)
            Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nReleaseTime = System.Convert.ToUInt16(m_tTxtReleaseTime(nIndex).Text)

            ' Update Ctrls
            UpdModDetectParamsCtrls(nSourceType)

        ElseIf Not Main.g_bActionInProgr Then
            StopPolling()
            Main.g_bActionInProgr = True

            ' These conversions use the same target types as the checks in IsModDetectParamsValid,
            ' so text that passed them converts here.
            nNewThreshold = System.Convert.ToInt16(m_tTxtThreshold(nIndex).Text)
            nNewDetectTime = System.Convert.ToByte(m_tTxtDetectTime(nIndex).Text)
            nNewReleaseTime = System.Convert.ToUInt16(m_tTxtReleaseTime(nIndex).Text)
            ' StoV Change Modified Variable
            If nNewThreshold <> Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nThreshold Or _
               nNewDetectTime <> Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nDetectTime Or _
               nNewReleaseTime <> Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nReleaseTime Then
                If SetModDetectParams(nSourceType, nNewThreshold, nNewDetectTime, nNewReleaseTime) Then
                    Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_tSourceType = CType(nSourceType, SOURCE_TYPE_T)
                    Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nThreshold = nNewThreshold
                    Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nDetectTime = nNewDetectTime
                    Main.CurrMatrixParams.m_tModDetectParams(nIndex).m_nReleaseTime = nNewReleaseTime
                Else
                    bError = True
                End If
            End If

            ' Host System Updated in MainPolling Function
            Main.g_bActionInProgr = False

            ' On failure the boxes are reloaded from the unchanged stored values; unlike the
            ' source-type apply, no error count is kept here.
            If bError Then
                ' Update Ctrls
                UpdModDetectParamsCtrls(nSourceType)
            End If

            StartPolling()
        End If
    End Sub

    ''' <summary>
    ''' Runs the checks in the order threshold, detect time, release time and stops at the first
    ''' failure, so the user sees at most one message. Bounds are inclusive: -50 to 0, 10 to 100 and
    ''' 10 to 10000.
    ''' </summary>
    Private Function IsModDetectParamsValid(ByVal p_nSourceType As Byte) As Boolean
        ' Check Current Threshold Validity
        If Not IsThresholdValid(p_nSourceType, -50, 0, 1) Then
            Return False
        End If

        ' Check Current DetectTime Validity
        If Not IsDetectTimeValid(p_nSourceType, 10, 100, 1) Then
            Return False
        End If

        ' Check Current ReleaseTime Validity
        If Not IsReleaseTimeValid(p_nSourceType, 10, 10000, 1) Then
            Return False
        End If

        ' Return Success
        Return True
    End Function
    ''' <summary>
    ''' Parses the panel's threshold text as Short and accepts it within the bounds. Empty,
    ''' non-numeric or out-of-Short text makes Parse throw, and the catch shows the text with the
    ''' exception message; a value that parses but lies outside the range, e.g. -60 against -50 to
    ''' 0, shows the range message instead.
    ''' </summary>
    Private Function IsThresholdValid(ByVal p_nSourceType As Byte, ByVal p_nMinValue As Short, ByVal p_nMaxValue As Short, ByVal p_nStep As Short) As Boolean
        Dim bRet As Boolean = False
        Dim nThreshold As Short
        Dim nIndex As Byte = 0

        Try
            ' Find Source Type
            Select Case p_nSourceType
                Case SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC
                    nIndex = 0
                Case SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH
                    nIndex = 1
            End Select

            ' Get Threshold
            nThreshold = Short.Parse(m_tTxtThreshold(nIndex).Text)
            ' Check Threshold Range Validity
            If nThreshold < p_nMinValue Or nThreshold > p_nMaxValue Then
                ShowErrMsgBox(Main.g_tCurrLanguage, Translations.m_sInvalidThresholdBetweenErrTxt.Replace("%sThreshold%", nThreshold.ToString).Replace("%sMinValue%", p_nMinValue.ToString).Replace("%sMaxValue%", p_nMaxValue.ToString))
            Else
                bRet = True
            End If
        Catch ex As Exception
            ShowErrMsgBox(Main.g_tCurrLanguage, Translations.m_sInvalidThresholdErrTxt.Replace("%sThreshold%", m_tTxtThreshold(nIndex).Text).Replace("%sDetail%", ex.Message.ToString))
        End Try

        Return bRet
    End Function
    ''' <summary>
    ''' Same pattern as IsThresholdValid with Byte: "300" overflows in Parse and reaches the catch,
    ''' while "5" parses and fails the minimum of 10.
    ''' </summary>
    Private Function IsDetectTimeValid(ByVal p_nSourceType As Byte, ByVal p_nMinValue As Byte, ByVal p_nMaxValue As Byte, ByVal p_nStep As Byte) As Boolean
        Dim bRet As Boolean = False
        Dim nDetectTime As Byte
        Dim nIndex As Byte = 0

        Try
            ' Find Source Type
            Select Case p_nSourceType
                Case SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC
                    nIndex = 0
                Case SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH
                    nIndex = 1
            End Select
            ' Get Detect Time
            nDetectTime = Byte.Parse(m_tTxtDetectTime(nIndex).Text)
            ' Check Detect Time Range Validity
            If nDetectTime < p_nMinValue Or nDetectTime > p_nMaxValue Then
                ShowErrMsgBox(Main.g_tCurrLanguage, Translations.m_sInvalidDetectTimeBetweenErrTxt.Replace("%sDetectTime%", nDetectTime.ToString).Replace("%sMinValue%", p_nMinValue.ToString).Replace("%sMaxValue%", p_nMaxValue.ToString))
            Else
                bRet = True
            End If
        Catch ex As Exception
            ShowErrMsgBox(Main.g_tCurrLanguage, Translations.m_sInvalidDetectTimeErrTxt.Replace("%sDetectTime%", m_tTxtDetectTime(nIndex).Text).Replace("%sDetail%", ex.Message.ToString))
        End Try

        Return bRet
    End Function
    ''' <summary>
    ''' Same pattern with UShort: "70000" overflows and "-5" is rejected by Parse, both reaching the
    ''' catch, while "20000" parses and fails the maximum of 10000.
    ''' </summary>
    Private Function IsReleaseTimeValid(ByVal p_nSourceType As Byte, ByVal p_nMinValue As UShort, ByVal p_nMaxValue As UShort, ByVal p_nStep As UShort) As Boolean
        Dim bRet As Boolean = False
        Dim nReleaseTime As UShort
        Dim nIndex As Byte = 0

        Try
            ' Find Source Type
            Select Case p_nSourceType
                Case SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_MUSIC
                    nIndex = 0
                Case SOURCE_TYPE_T.SOURCE_TYPE_MODULATION_DETECTION_SPEECH
                    nIndex = 1
            End Select
            ' Get Release Time
            nReleaseTime = UShort.Parse(m_tTxtReleaseTime(nIndex).Text)
            ' Check Release Time Range Validity
            If nReleaseTime < p_nMinValue Or nReleaseTime > p_nMaxValue Then
                ShowErrMsgBox(Main.g_tCurrLanguage, Translations.m_sInvalidReleaseTimeBetweenErrTxt.Replace("%sReleaseTime%", nReleaseTime.ToString).Replace("%sMinValue%", p_nMinValue.ToString).Replace("%sMaxValue%", p_nMaxValue.ToString))
            Else
                bRet = True
            End If
        Catch ex As Exception
            ShowErrMsgBox(Main.g_tCurrLanguage, Translations.m_sInvalidReleaseTimeErrTxt.Replace("%sReleaseTime%", m_tTxtReleaseTime(nIndex).Text).Replace("%sDetail%", ex.Message.ToString))
        End Try

        Return bRet
    End Function

#End Region

End Class
