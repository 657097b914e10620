' A user control that shows and edits one audio input of a matrix: its name label, a volume slider
' and text box, a mute check box, a level bar, and buttons that open the noise gate and
' bass/treble dialogs. All state for the input lives in m_tAudioInput. SetParams loads new values
' and redraws every control through UpdCtrls. User edits to volume, mute and name go to the driver
' API when connected and are only stored locally when not. The modal settings dialogs get a copy
' of the input's params and hand theirs back when closed, and SetComState closes any open dialog
' when the link drops.
Imports JalsaVik
Imports Common.XX3XXXDefs
Imports Common.XX3XXXMatrixDriverApi
Imports LevelBarLib
Imports Common
Imports Common.GlobalDefs
Imports Common.GlobalConsts
Imports Common.Misc

Public Class AudioInput

    ''' <summary>
    ''' Re-entrancy flag for volume, mute and name changes. Writing oTrackBar.Value inside
    ''' SetMatrixVolume raises ValueChanged again, and this flag makes that nested call return at
    ''' once.
    ''' </summary>
    Private m_bActionInProgr As Boolean = False
    Private m_bConnected As Boolean = False
    ''' <summary>
    ''' When RS232, a successful volume or mute send is applied straight to m_tAudioInput through
    ''' OnIndInVolume; for other types the stored values are not changed at that point.
    ''' </summary>
    Private m_tComType As COM_TYPE_T = COM_TYPE_T.COM_TYPE_RS232
    Private m_tAudioInput As AUDIO_INPUT_T ' Holds the params info of the AudioInput - never Nothing
    ''' <summary>
    ''' Both dialog fields are non-Nothing only while their dialog is alive, so the host-system
    ''' setters can use them as an "open" test.
    ''' </summary>
    Private m_tBassTrebleSettings As BassTrebleSettings = Nothing
    Private m_tNoiseGateSettings As NoiseGateSettings = Nothing
    Private m_ttName As ToolTip = Nothing
    Private m_tLanguage As LANGUAGE_T
    Private m_tTranslations As AudioInputTranslations
    ''' <summary>
    ''' Index 0 is the music threshold and index 1 the speech one. The Prev copy holds what was last
    ''' pushed to the level bar, so UpdCtrlsModDetectParams writes only values that changed.
    ''' </summary>
    Private m_nCurrModDetectThresholds(1) As Short
    Private m_nPrevModDetectThresholds(1) As Short

    Public Sub New(ByVal p_nInIndex As Byte, ByVal p_sName As String, ByVal p_tLanguage As LANGUAGE_T, ByVal p_ttName As ToolTip)
        InitializeComponent()

        ' Curr and Prev start equal, so nothing is pushed to the level bar until SetParams brings
        ' a value other than -20.
        m_nCurrModDetectThresholds(0) = -20
        m_nPrevModDetectThresholds(0) = m_nCurrModDetectThresholds(0)
        m_nCurrModDetectThresholds(1) = -20
        m_nPrevModDetectThresholds(1) = m_nCurrModDetectThresholds(1)

        ' Initialize runs first and sets m_nIndex, which is shown 1-based everywhere (index 0
        ' appears as 1).
        m_tAudioInput.Initialize(p_nInIndex)
        m_tAudioInput.m_sName = p_sName
        m_tLanguage = p_tLanguage
        m_tTranslations = AudioInputTranslations.GetInstance(m_tLanguage)
        m_ttName = p_ttName

        ' InitCtrls needs the tooltip and translations, so it runs last.
        InitCtrls()
    End Sub

    Private Sub AudioInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim oCtrl As Control
        Dim oCtrlGrp As Control

        ' The parent's colour is read at load, so the control must already be placed on a parent.
        ' Only direct children and the direct children of grpAudioInput are recoloured.
        Me.BackColor = Me.Parent.BackColor

        lblName.ForeColor = GLOBAL_DEF_NAME_COLOR
        lblName.Size = GLOBAL_DEF_NAME_LBL_SIZE

        For Each oCtrl In Me.Controls
            oCtrl.BackColor = Me.BackColor
        Next

        For Each oCtrlGrp In grpAudioInput.Controls
            oCtrlGrp.BackColor = Me.BackColor
        Next

    End Sub

    Public Sub InitCtrls()
        ' Example: with index 2 and name "Mic", the tooltip is the input text with "%sInIndex%"
        ' replaced by "3", followed by " (Mic)".
        m_ttName.SetToolTip(lblName, m_tTranslations.m_sIn_i_Txt.Replace("%sInIndex%", (m_tAudioInput.m_nIndex + 1).ToString) + " (" + m_tAudioInput.m_sName + ")")

        grpAudioInput.Text = m_tTranslations.m_sIn_i_Txt.Replace("%sInIndex%", (m_tAudioInput.m_nIndex + 1).ToString)

        chkMute.Text = m_tTranslations.m_sMuteTxt
        btnNoiseGate.Text = m_tTranslations.m_sNoiseGateShortTxt.ToUpper
        btnBassTreble.Text = m_tTranslations.m_sBassTxt.ToUpper & vbCrLf & m_tTranslations.m_sTrebleTxt.ToUpper
        btnCompressor.Text = m_tTranslations.m_sCompressorTxt.ToUpper

        ' -60 is the bottom of the volume range checked in txtVolume_KeyPress and is also the
        ' level shown when disconnected.
        SetEfficientLevel(-60)
    End Sub

    Public Sub UpdCtrlsVolume()
        ' The value is compared before it is assigned, to avoid a needless ValueChanged; even if
        ' one fires, SetMatrixVolume sees an equal level and sends nothing.
        If (oTrackBar.Value <> m_tAudioInput.m_tVolume.m_nLevel) Then
            oTrackBar.Value = m_tAudioInput.m_tVolume.m_nLevel
        End If

        If (txtVolume.Text <> m_tAudioInput.m_tVolume.m_nLevel.ToString) Then
            SetTextVolume(m_tAudioInput.m_tVolume.m_nLevel.ToString)
        End If
    End Sub

    Public Sub UpdCtrlMute()
        SetCheckMute(m_tAudioInput.m_tVolume.m_bMute)
    End Sub

    Public Sub UpdCtrlName()
        ' The label is rewritten only on change, but the tooltip is always rebuilt because the
        ' name can differ from the shortened display text.
        If (String.Compare(lblName.Text, m_tAudioInput.m_sNameDisplayTxt) <> 0) Then
            lblName.Text = m_tAudioInput.m_sNameDisplayTxt
        End If

        m_ttName.SetToolTip(lblName, m_tTranslations.m_sIn_i_Txt.Replace("%sInIndex%", (m_tAudioInput.m_nIndex + 1).ToString) + " (" + m_tAudioInput.m_sName + ")")
    End Sub

    ''' <summary>
    ''' Pushes the music and speech thresholds to the level bar only when they differ from the last
    ''' pushed values.
    ''' </summary>
    Private Sub UpdCtrlsModDetectParams()
        ' Update the music mod detect level
        If (m_nCurrModDetectThresholds(0) <> m_nPrevModDetectThresholds(0)) Then
            ctrlLevelBar.MusicModDetectThreshold = m_nCurrModDetectThresholds(0)
            m_nPrevModDetectThresholds(0) = m_nCurrModDetectThresholds(0)
        End If

        ' Update the speech mod detect level
        If (m_nCurrModDetectThresholds(1) <> m_nPrevModDetectThresholds(1)) Then
            ctrlLevelBar.SpeechModDetectThreshold = m_nCurrModDetectThresholds(1)
            m_nPrevModDetectThresholds(1) = m_nCurrModDetectThresholds(1)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the name, volume, mute and thresholds from m_tAudioInput, then colours the two
    ''' effect buttons.
    ''' </summary>
    Private Sub UpdCtrls()
        UpdCtrlName()
        UpdCtrlsVolume()
        UpdCtrlMute()
        UpdCtrlsModDetectParams()

        UpdCtrlsDefaultNoiseGate()
        UpdCtrlsDefaultBassTreble()
    End Sub

    Private Sub UpdCtrlsDefaultNoiseGate()
        ' AliceBlue marks the default state, which here means the gate is off.
        If (IsDefValueNoiseGate()) Then
            btnNoiseGate.BackColor = System.Drawing.Color.AliceBlue
        Else
            btnNoiseGate.BackColor = GLOBAL_DEF_BTN_BACK_COLOR
        End If
    End Sub

    Private Sub UpdCtrlsDefaultBassTreble()
        ' The default state is bass and treble both at 0; any non-zero value gives the normal
        ' button colour.
        If (IsDefValueBassTreble()) Then
            btnBassTreble.BackColor = System.Drawing.Color.AliceBlue
        Else
            btnBassTreble.BackColor = GLOBAL_DEF_BTN_BACK_COLOR
        End If
    End Sub

    Private Sub SetTextVolume(ByVal p_sVolume As String)
        txtVolume.Text = p_sVolume
    End Sub

    Private Sub SetCheckMute(ByVal p_bMute As Boolean)
        chkMute.Checked = p_bMute
    End Sub

    ''' <summary>
    ''' Acts only on a disconnect. m_bConnected becomes True only through SetParams.
    ''' </summary>
    Public Sub SetComState(ByVal p_bConnected As Boolean)
        If (p_bConnected) Then
            Exit Sub
        End If

        m_bConnected = False

        ' Close ends the modal ShowDialog in btnBassTreble_Click. The dialog's params are saved
        ' first, and the field is then cleared, so the click handler skips its own copy-back and
        ' only recolours the button.
        If ((m_tBassTrebleSettings IsNot Nothing) AndAlso m_tBassTrebleSettings.Visible) Then
            m_tBassTrebleSettings.Close()
            m_tAudioInput.m_tBassTreble.Initialize(m_tBassTrebleSettings.GetParams)
            m_tBassTrebleSettings.Dispose()
            m_tBassTrebleSettings = Nothing
        End If

        If ((m_tNoiseGateSettings IsNot Nothing) AndAlso m_tNoiseGateSettings.Visible) Then
            m_tNoiseGateSettings.Close()
            m_tAudioInput.m_tNoiseGate.Initialize(m_tNoiseGateSettings.GetParams)
            m_tNoiseGateSettings.Dispose()
            m_tNoiseGateSettings = Nothing
        End If

        If (p_bConnected = False) Then
            SetEfficientLevel(-60)
        End If
    End Sub

    ''' <summary>
    ''' p_tModDetectParams must hold at least two entries: 0 for music and 1 for speech.
    ''' </summary>
    Public Sub SetParams(ByVal p_tComType As COM_TYPE_T, ByVal p_bEnabled As Boolean, ByVal p_bConnected As Boolean, _
                         ByVal p_tAudioInput As AUDIO_INPUT_T, ByVal p_tModDetectParams() As MOD_DETECT_PARAMS_T)
        m_tComType = p_tComType
        m_bConnected = p_bConnected

        If (Me.Enabled <> p_bEnabled) Then
            Me.Enabled = p_bEnabled
        End If

        m_tAudioInput.Initialize(p_tAudioInput)

        If (p_bEnabled) Then
            ' The display text is derived from the name and lblName. A disabled control shows an
            ' empty label.
            m_tAudioInput.m_sNameDisplayTxt = JalsaVik.NameCapture.GetNameDisplayTxt(m_tAudioInput.m_sName, lblName)
        Else
            m_tAudioInput.m_sNameDisplayTxt = ""
        End If

        m_nCurrModDetectThresholds(0) = p_tModDetectParams(0).m_nThreshold ' Music
        m_nCurrModDetectThresholds(1) = p_tModDetectParams(1).m_nThreshold ' Speech

        UpdCtrls()

        If (p_bConnected = False) Then
            SetEfficientLevel(-60)
        End If
    End Sub

    Public Sub SetEfficientLevel(ByVal p_nEfficientLevel As Short)
        ctrlLevelBar.Value = p_nEfficientLevel
    End Sub

    ''' <summary>
    ''' Any non-zero p_nMute means muted. Writing oTrackBar.Value after storing the level raises
    ''' ValueChanged, but SetMatrixVolume then finds equal values: it updates only the text box and
    ''' sends nothing.
    ''' </summary>
    Public Sub SetVolume(ByVal p_nVolume As Short, ByVal p_nMute As Byte)
        ' Update only if the values are different than what is already set
        If (m_tAudioInput.m_tVolume.m_nLevel <> p_nVolume) Then
            m_tAudioInput.m_tVolume.m_nLevel = p_nVolume

            oTrackBar.Value = p_nVolume
        End If

        If (m_tAudioInput.m_tVolume.m_bMute <> Convert.ToBoolean(p_nMute)) Then
            m_tAudioInput.m_tVolume.m_bMute = Convert.ToBoolean(p_nMute)

            UpdCtrlMute()
        End If
    End Sub

    Public Function GetParams() As AUDIO_INPUT_T
        Return m_tAudioInput
    End Function

    ''' <summary>
    ''' The name reported by the host system is stored and shown without being sent back to the
    ''' matrix.
    ''' </summary>
    Public Sub SetHostSystemName(ByVal p_sName As String)
        m_tAudioInput.m_sName = p_sName
        m_tAudioInput.m_sNameDisplayTxt = JalsaVik.NameCapture.GetNameDisplayTxt(p_sName, lblName)
        UpdCtrlName()
    End Sub

    ''' <summary>
    ''' Forwarded only while the noise gate dialog is open; otherwise the values are dropped.
    ''' </summary>
    Public Sub SetHostSystemNoiseGate(ByVal p_nLevel As Short, ByVal p_bState As Boolean)
        If (m_tNoiseGateSettings Is Nothing) Then
            Exit Sub
        End If

        m_tNoiseGateSettings.SetHostSystemNoiseGate(p_nLevel, p_bState)
    End Sub

    Public Sub SetHostSystemBassTreble(ByVal p_nBass As Short, ByVal p_nTreble As Short)
        If (m_tBassTrebleSettings Is Nothing) Then
            Exit Sub
        End If

        m_tBassTrebleSettings.SetHostSystemBassTreble(p_nBass, p_nTreble)
    End Sub

    Public Sub UpdCtrlsHostSystem()
        ' In multi-supervision host mode the name label is disabled, so its Click cannot open the
        ' rename dialog.
        If (Main.CurrHostSystemType = DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION) Then
            If (lblName.Enabled) Then lblName.Enabled = False
        Else
            If (lblName.Enabled = False) Then lblName.Enabled = True
        End If

        ' The dialogs are modal, so at most one is open at a time, and the first non-Nothing field
        ' is the open one.
        If (m_tBassTrebleSettings IsNot Nothing) Then
            m_tBassTrebleSettings.UpdCtrlsHostSystem()
        ElseIf (m_tNoiseGateSettings IsNot Nothing) Then
            m_tNoiseGateSettings.UpdCtrlsHostSystem()
        End If
    End Sub

    ''' <summary>
    ''' Applies a confirmed volume and mute to the stored params and refreshes the slider, text box
    ''' and check box.
    ''' </summary>
    Private Sub OnIndInVolume(ByVal p_nVolume As Short, ByVal p_nMute As Byte)
        m_tAudioInput.m_tVolume.m_nLevel = p_nVolume
        m_tAudioInput.m_tVolume.m_bMute = Convert.ToBoolean(p_nMute)

        UpdCtrlsVolume()
        UpdCtrlMute()
    End Sub

    ''' <summary>
    ''' p_bValueCheck is True while dragging, when small changes near the quiet end are held back.
    ''' Example: stored -30, slider -32: the difference 2 is below 3 and -32 is below -10, so
    ''' nothing is sent. The MouseUp call with False sends it.
    ''' </summary>
    Private Sub SetMatrixVolume(ByVal p_bValueCheck As Boolean)
        If (m_bActionInProgr) Then
            Exit Sub
        Else
            m_bActionInProgr = True
        End If

        ' The text box follows the slider even when nothing is sent.
        SetTextVolume(oTrackBar.Value.ToString)

        If (oTrackBar.Value = m_tAudioInput.m_tVolume.m_nLevel) Then
            m_bActionInProgr = False
            Exit Sub
        ElseIf ((p_bValueCheck) AndAlso (Math.Abs(oTrackBar.Value - m_tAudioInput.m_tVolume.m_nLevel) < 3) And (oTrackBar.Value < -10)) Then
            m_bActionInProgr = False
            Exit Sub
        ElseIf (m_bConnected) Then
            If (XX3XXXMatrixDriverApi.SetInVolume(m_tAudioInput.m_nIndex, CType(oTrackBar.Value, Short), m_tAudioInput.m_tVolume.m_bMute)) Then
                If (m_tComType = COM_TYPE_T.COM_TYPE_RS232) Then
                    OnIndInVolume(oTrackBar.Value, Convert.ToByte(m_tAudioInput.m_tVolume.m_bMute))
                End If
            Else
                ' On a failed send the slider reverts. The resulting ValueChanged finds the flag
                ' still set and returns.
                oTrackBar.Value = m_tAudioInput.m_tVolume.m_nLevel
                SetTextVolume(m_tAudioInput.m_tVolume.m_nLevel.ToString)
            End If
        Else
            ' While disconnected the level is only stored, to be applied by later params.
            m_tAudioInput.m_tVolume.m_nLevel = oTrackBar.Value
        End If

        m_bActionInProgr = False
    End Sub

    Private Sub oTrackBar_ValueChanged(ByVal sender As System.Object, ByVal value As Decimal) Handles oTrackBar.ValueChanged
        SetMatrixVolume(True)
    End Sub

    Private Sub oTrackBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles oTrackBar.MouseUp
        SetMatrixVolume(False)
    End Sub

    Private Function IsVolumeValid(ByVal p_nMinValue As Short, ByVal p_nMaxValue As Short, ByVal p_nStep As Short) As Boolean
        Dim nCurrVolume As Short

        IsVolumeValid = False

        Try
            ' Short.Parse throws on empty, non-numeric or out-of-Short text, and the catch shows
            ' the detail message. False is returned in both error paths.
            nCurrVolume = Short.Parse(txtVolume.Text)

            If ((nCurrVolume < p_nMinValue) Or (nCurrVolume > p_nMaxValue)) Then
                ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidVolumeBetweenErrTxt.Replace("%sVolume%", nCurrVolume.ToString).Replace("%sMinValue%", p_nMinValue.ToString).Replace("%sMaxValue%", p_nMaxValue.ToString))
            Else
                IsVolumeValid = True
            End If
        Catch ex As Exception
            ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidVolumeErrTxt.Replace("%sVolume%", txtVolume.Text).Replace("%sDetail%", ex.Message.ToString))
        End Try
    End Function

    Private Sub txtVolume_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtVolume.KeyPress
        ' Only the Enter key confirms typed volume.
        If (e.KeyChar <> vbCr) Then Exit Sub

        ' Accepted range is -60 to 10. Example: "15" shows the range error and the text reverts to
        ' the stored level.
        If (IsVolumeValid(-60, 10, 1)) Then
            ' This assignment raises ValueChanged, whose checked call may skip a small step. The
            ' explicit unchecked call then sends it. Example: stored -30, typed -31.
            oTrackBar.Value = Convert.ToInt32(txtVolume.Text)
            SetMatrixVolume(False)
        Else
            SetTextVolume(m_tAudioInput.m_tVolume.m_nLevel.ToString)
        End If
    End Sub

    Private Sub txtVolume_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVolume.Leave
        ' Leaving the box drops any unconfirmed text.
        SetTextVolume(m_tAudioInput.m_tVolume.m_nLevel.ToString)
    End Sub

    Private Sub chkMute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMute.Click
        ' While busy, the click is undone by restoring the stored mute state.
        If (m_bActionInProgr) Then
            UpdCtrlMute()
            Exit Sub
        Else
            m_bActionInProgr = True
        End If

        If (m_bConnected) Then
            ' The slider's current level is sent together with the new mute state.
            If (XX3XXXMatrixDriverApi.SetInVolume(m_tAudioInput.m_nIndex, CType(oTrackBar.Value, Short), chkMute.Checked)) Then
                If (m_tComType = COM_TYPE_T.COM_TYPE_RS232) Then
                    OnIndInVolume(oTrackBar.Value, Convert.ToByte(chkMute.Checked))
                End If
            Else
                ' On failure the check box goes back to the stored state.
                UpdCtrlMute()
            End If
        Else
            m_tAudioInput.m_tVolume.m_bMute = chkMute.Checked
        End If

        m_bActionInProgr = False
    End Sub

    Public Sub btnBassTreble_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBassTreble.Click
        ' The dialog gets a copy of the current bass/treble params and the connection state. The
        ' tab control is told the window is open before ShowDialog and closed after it.
        m_tBassTrebleSettings = New BassTrebleSettings(m_tAudioInput.m_nIndex, m_tLanguage, m_bConnected, m_tAudioInput.m_tBassTreble)

        Main.TabPageControl.OnIndEntitySettingsWindowState(Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_IN_BASS_TREBLE, m_tAudioInput.m_nIndex, True)
        m_tBassTrebleSettings.ShowDialog()
        Main.TabPageControl.OnIndEntitySettingsWindowState(Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_IN_BASS_TREBLE, m_tAudioInput.m_nIndex, False)

        ' The field is Nothing here if SetComState already closed the dialog and saved its params.
        If (m_tBassTrebleSettings IsNot Nothing) Then
            m_tAudioInput.m_tBassTreble.Initialize(m_tBassTrebleSettings.GetParams)
            m_tBassTrebleSettings.Dispose()
            m_tBassTrebleSettings = Nothing
        End If

        UpdCtrlsDefaultBassTreble()
    End Sub

    Private Function IsDefValueNoiseGate() As Boolean
        If ((m_tAudioInput.m_tNoiseGate.m_bState = False)) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Sub btnNoiseGate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNoiseGate.Click
        ' Same open, report, copy-back and dispose order as for bass/treble.
        m_tNoiseGateSettings = New NoiseGateSettings(m_tAudioInput.m_nIndex, m_tLanguage, m_bConnected, m_tAudioInput.m_tNoiseGate)

        Main.TabPageControl.OnIndEntitySettingsWindowState(Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_IN_NOISE_GATE, m_tAudioInput.m_nIndex, True)
        m_tNoiseGateSettings.ShowDialog()
        Main.TabPageControl.OnIndEntitySettingsWindowState(Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_IN_NOISE_GATE, m_tAudioInput.m_nIndex, False)

        If (m_tNoiseGateSettings IsNot Nothing) Then
            m_tAudioInput.m_tNoiseGate.Initialize(m_tNoiseGateSettings.GetParams)
            m_tNoiseGateSettings.Dispose()
            m_tNoiseGateSettings = Nothing
        End If

        UpdCtrlsDefaultNoiseGate()
    End Sub

    Private Function IsDefValueBassTreble() As Boolean
        If ((m_tAudioInput.m_tBassTreble.m_nBass <> 0) Or (m_tAudioInput.m_tBassTreble.m_nTreble <> 0)) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Nothing happens while busy or when the name is unchanged. Connected sends use a 1-based
    ''' index (m_nIndex + 1), unlike SetInVolume, which takes m_nIndex. The local name changes only
    ''' on a successful send or when disconnected, and UpdCtrlName always runs to redraw the label.
    ''' </summary>
    Private Sub SetMatrixInName(ByVal p_sName As String)
        Dim bRetVal As Boolean = True

        If (m_bActionInProgr) Then
            Exit Sub
        End If

        If (String.Compare(p_sName, m_tAudioInput.m_sName) = 0) Then
            Exit Sub
        ElseIf (m_bConnected) Then
            m_bActionInProgr = True

            If Not (XX3XXXMatrixDriverApi.SetInName(CType(m_tAudioInput.m_nIndex + 1, Byte), p_sName)) Then
                bRetVal = False
            End If

            m_bActionInProgr = False
        End If

        If (bRetVal) Then
            m_tAudioInput.m_sName = p_sName
            m_tAudioInput.m_sNameDisplayTxt = JalsaVik.NameCapture.GetNameDisplayTxt(p_sName, lblName)
        End If

        UpdCtrlName()
    End Sub

    Private Sub lblName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblName.Click
        Dim sName As String = ""
        ' The dialog starts with the group title and the current name. SetMatrixInName runs only
        ' when GetName returns True.
        Dim dlg As New NameCapture(grpAudioInput.Text, m_tAudioInput.m_sName, m_tLanguage, 16, 7, True)

        dlg.ShowDialog()

        If (dlg.GetName(sName)) Then
            SetMatrixInName(sName)
        End If

        dlg.Dispose()
    End Sub

    Private Sub lblName_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblName.MouseEnter
        ' The hand cursor shows that the name label can be clicked to rename the input.
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub lblName_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblName.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub
End Class
