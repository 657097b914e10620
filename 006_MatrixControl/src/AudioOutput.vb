' Shows and edits one matrix audio output as a user control: its name label, volume trackbar with
' text box, mute check box, level bar, and buttons that open modal PEQ, delay and test-signal
' dialogs. The AUDIO_OUTPUT_T held in m_tAudioOutput is the local model; SetParams, SetVolume and
' SetHostSystemName write into it from outside, and the UpdCtrl methods copy it onto the controls.
' User edits go through SetMatrixVolume, chkMute_Click and SetMatrixOutName, which call the matrix
' driver only while connected and otherwise just store the value. The shared m_bActionInProgr flag
' stops control events raised during these updates from sending a second command. When the
' connection drops, SetComState closes any open settings dialog and stores its values first.
Imports Common
Imports Common.GlobalDefs
Imports Common.GlobalConsts
Imports Common.Misc
Imports Common.XX3XXXDefs
Imports Common.XX3XXXMatrixDriverApi
Imports JalsaVik.NameCapture

Public Class AudioOutput

#Region "Constants"
#End Region

#Region "Members"
    ''' <summary>
    ''' Re-entrancy guard shared by volume, mute and name edits; while True, trackbar and check box
    ''' events raised by the code itself send nothing to the driver.
    ''' </summary>
    Private m_bActionInProgr As Boolean = False
    Protected m_bConnected As Boolean = False
    ''' <summary>
    ''' Stays RS232 until SetParams supplies the real type; only RS232 copies a value into the model
    ''' right after a successful driver call.
    ''' </summary>
    Private m_tComType As COM_TYPE_T = COM_TYPE_T.COM_TYPE_RS232
    Protected m_tAudioOutput As AUDIO_OUTPUT_T
    ''' <summary>
    ''' The three dialog fields are non-null only while their dialog is open; SetComState can
    ''' dispose a dialog and clear its field while the click handler is still waiting in ShowDialog.
    ''' </summary>
    Private m_tPEQSettings As PEQSettings = Nothing
    Private m_tDelaySettings As DelaySettings = Nothing
    Private m_tTestSignal As TestSignal = Nothing
    Protected m_ttName As ToolTip = Nothing
    Protected m_tLanguage As LANGUAGE_T
    Protected m_tTranslations As AudioOutputTranslations
#End Region

#Region "Constructors & Destructors"
    Public Sub New(ByVal p_nOutIndex As Byte, ByVal p_sName As String, ByVal p_tLanguage As LANGUAGE_T, _
                        ByVal p_ttName As ToolTip)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        m_tAudioOutput.Initialize(p_nOutIndex)
        m_tAudioOutput.m_sName = p_sName
        ' The display text is built against lblName, so the label must already exist, which
        ' InitializeComponent guarantees.
        m_tAudioOutput.m_sNameDisplayTxt = GetNameDisplayTxt(p_sName, Me.lblName)
        m_tLanguage = p_tLanguage

        m_tTranslations = AudioOutputTranslations.GetInstance(m_tLanguage)

        m_ttName = p_ttName

        ' InitCtrls is overridable and runs inside the constructor, so an override runs before the
        ' derived class's own constructor code.
        InitCtrls()
        UpdCtrlName()

    End Sub
#End Region

#Region "Methods"
    Private Sub AudioOutput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Parent must already be set when Load fires; the colour is copied to every direct child
        ' and to the controls inside grpOutput, and nested containers below those keep their own
        ' colour.
        Me.BackColor = Me.Parent.BackColor

        Me.lblName.ForeColor = GLOBAL_DEF_NAME_COLOR
        Me.lblName.Size = GLOBAL_DEF_NAME_LBL_SIZE

        For Each oCtrl As Control In Me.Controls

            oCtrl.BackColor = Me.BackColor

        Next

        For Each oCtrl As Control In Me.grpOutput.Controls

            oCtrl.BackColor = Me.BackColor

        Next

    End Sub

    Public Overridable Sub InitCtrls()

        ' The index is shown counting from one, so index 0 replaces %sOutIndex% with "1" and the
        ' tooltip reads like "Out 1 (name)" in the current language.
        Me.m_ttName.SetToolTip(Me.lblName, m_tTranslations.m_sOut_i_Txt.Replace("%sOutIndex%", _
                                                                                (Me.m_tAudioOutput.m_nIndex + 1).ToString) & " (" & _
                                                                                Me.m_tAudioOutput.m_sName & ")")

        Me.grpOutput.Text = m_tTranslations.m_sOut_i_Txt.Replace("%sOutIndex%", _
                                                                  (Me.m_tAudioOutput.m_nIndex + 1).ToString)

        Me.chkMute.Text = m_tTranslations.m_sMuteTxt
        Me.btnPEQ.Text = m_tTranslations.m_sPEQTxt.ToUpper
        Me.btnDelay.Text = m_tTranslations.m_sDelayTxt.ToUpper
        Me.btnTestSignal.Text = m_tTranslations.m_sTestSignalTxt.ToUpper

        ' Starts the level bar at -60, the same value as the lower bound that txtVolume_KeyPress
        ' accepts.
        SetEfficientLevel(-60)

    End Sub

    Public Sub UpdCtrlsVolume()

        ' Setting the trackbar raises ValueChanged, which calls SetMatrixVolume; because the model
        ' already holds this level, that call only refreshes the text box and sends nothing.
        If Me.oTrackBar.Value <> Me.m_tAudioOutput.m_tVolume.m_nLevel Then
            Me.oTrackBar.Value = Me.m_tAudioOutput.m_tVolume.m_nLevel
        End If

        If Me.txtVolume.Text <> Me.m_tAudioOutput.m_tVolume.m_nLevel.ToString Then
            SetTextVolume(Me.m_tAudioOutput.m_tVolume.m_nLevel.ToString)
        End If

    End Sub

    Public Sub UpdCtrlMute()

        SetCheckMute(Me.m_tAudioOutput.m_tVolume.m_bMute)

    End Sub

    Public Sub UpdCtrlName()

        ' Only assigns on a real difference, so repeated refreshes leave the label unchanged.
        If String.Compare(Me.lblName.Text, Me.m_tAudioOutput.m_sNameDisplayTxt) <> 0 Then
            Me.lblName.Text = Me.m_tAudioOutput.m_sNameDisplayTxt
        End If

        Me.m_ttName.SetToolTip(Me.lblName, m_tTranslations.m_sOut_i_Txt.Replace("%sOutIndex%", _
                                                                                (Me.m_tAudioOutput.m_nIndex + 1).ToString) & " (" & _
                                                                                Me.m_tAudioOutput.m_sName & ")")


    End Sub

    ''' <summary>
    ''' Refreshes every control from m_tAudioOutput; the three button colours mark whether PEQ,
    ''' delay and test signal are at their default state.
    ''' </summary>
    Protected Overridable Sub UpdCtrls()

        UpdCtrlName()
        UpdCtrlsVolume()
        UpdCtrlMute()

        UpdCtrlsDefaultPEQ()
        UpdCtrlsDefaultDelay()
        UpdCtrlsDefaultTestSignal()

    End Sub

    Private Sub UpdCtrlsDefaultPEQ()

        If IsDefValuePEQ() Then
            Me.btnPEQ.BackColor = Color.AliceBlue
        Else
            Me.btnPEQ.BackColor = GLOBAL_DEF_BTN_BACK_COLOR
        End If

    End Sub

    Private Sub UpdCtrlsDefaultDelay()

        If IsDefValueDelay() Then
            Me.btnDelay.BackColor = Color.AliceBlue
        Else
            Me.btnDelay.BackColor = GLOBAL_DEF_BTN_BACK_COLOR
        End If

    End Sub

    Private Sub UpdCtrlsDefaultTestSignal()

        If IsDefTestSignal() Then
            Me.btnTestSignal.BackColor = Color.AliceBlue
        Else
            Me.btnTestSignal.BackColor = GLOBAL_DEF_BTN_BACK_COLOR
        End If

    End Sub

    Private Sub SetTextVolume(ByVal p_sVolume As String)
        Me.txtVolume.Text = p_sVolume
    End Sub

    Private Sub SetCheckMute(ByVal p_bMute As Boolean)
        Me.chkMute.Checked = p_bMute
    End Sub

    ''' <summary>
    ''' Only a disconnect does anything. Each visible dialog is closed and its values are stored in
    ''' the model before it is disposed, so settings edited in it are kept.
    ''' </summary>
    Public Sub SetComState(ByVal p_bConnected As Boolean)

        If p_bConnected Then
            Exit Sub
        End If

        m_bConnected = False

        If Not (m_tPEQSettings Is Nothing) Then
            If m_tPEQSettings.Visible Then
                m_tPEQSettings.Close()
                ' Clearing the field after the harvest makes the click handler's null check fail
                ' when its ShowDialog returns, so the values are not read a second time from a
                ' disposed dialog.
                m_tAudioOutput.m_tPEQ.Initialize(m_tPEQSettings.GetAudioOutputPEQParams())
                m_tPEQSettings.Dispose()
                m_tPEQSettings = Nothing
            End If
        End If

        If Not (m_tDelaySettings Is Nothing) Then
            If m_tDelaySettings.Visible Then
                m_tDelaySettings.Close()
                m_tAudioOutput.m_tDelay.Initialize(m_tDelaySettings.GetParams())
                m_tDelaySettings.Dispose()
                m_tDelaySettings = Nothing
            End If
        End If

        If Not (m_tTestSignal Is Nothing) Then
            If m_tTestSignal.Visible Then
                m_tTestSignal.Close()
                m_tAudioOutput.m_tSignalTestState = m_tTestSignal.GetParams()
                m_tTestSignal.Dispose()
                m_tTestSignal = Nothing
            End If
        End If

        If Not p_bConnected Then
            SetEfficientLevel(-60)
        End If

    End Sub

    ''' <summary>
    ''' Fully replaces the model with p_tAudioOutput; a disabled output gets an empty display name,
    ''' so its label shows nothing.
    ''' </summary>
    Public Sub SetParams(ByVal p_tComType As COM_TYPE_T, ByVal p_bEnabled As Boolean, ByVal p_bConnected As Boolean, ByVal p_tAudioOutput As AUDIO_OUTPUT_T)

        m_tComType = p_tComType
        m_bConnected = p_bConnected

        If Me.Enabled <> p_bEnabled Then
            Me.Enabled = p_bEnabled
        End If

        Me.m_tAudioOutput.Initialize(p_tAudioOutput)

        If p_bEnabled Then
            Me.m_tAudioOutput.m_sNameDisplayTxt = GetNameDisplayTxt(Me.m_tAudioOutput.m_sName, Me.lblName)
        Else
            Me.m_tAudioOutput.m_sNameDisplayTxt = ""
        End If

        UpdCtrls()

        If Not p_bConnected Then
            SetEfficientLevel(-60)
        End If

    End Sub

    Public Sub SetEfficientLevel(ByVal p_nEfficientLevel As Short)
        Me.ctrlLevelBar.Value = p_nEfficientLevel
    End Sub

    ''' <summary>
    ''' p_nMute is a byte where any non-zero value means muted. The model is written before the
    ''' trackbar, so the ValueChanged that follows finds equal values and sends nothing back.
    ''' </summary>
    Public Sub SetVolume(ByVal p_nVolume As Short, ByVal p_nMute As Byte)

        If Me.m_tAudioOutput.m_tVolume.m_nLevel <> p_nVolume Then

            Me.m_tAudioOutput.m_tVolume.m_nLevel = p_nVolume
            Me.oTrackBar.Value = p_nVolume

        End If

        If Me.m_tAudioOutput.m_tVolume.m_bMute <> CBool(p_nMute) Then

            Me.m_tAudioOutput.m_tVolume.m_bMute = CBool(p_nMute)
            UpdCtrlMute()

        End If

    End Sub

    ''' <summary>
    ''' Returns the model as it stands, including offline edits that were never sent to the matrix.
    ''' </summary>
    Public Function GetParams() As AUDIO_OUTPUT_T
        Return Me.m_tAudioOutput
    End Function

    Public Sub SetHostSystemName(ByVal p_sName As String)
        Me.m_tAudioOutput.m_sName = p_sName
        Me.m_tAudioOutput.m_sNameDisplayTxt = GetNameDisplayTxt(p_sName, Me.lblName)
        UpdCtrlName()
    End Sub

    ''' <summary>
    ''' Passes host-system PEQ data to the PEQ dialog only while it is open; otherwise the data is
    ''' dropped.
    ''' </summary>
    Public Sub SetHostSystemPEQ(ByVal p_tPEQ As PEQ_T)

        If m_tPEQSettings Is Nothing Then
            Exit Sub
        End If

        m_tPEQSettings.SetHostSystemPEQ(p_tPEQ)

    End Sub

    Public Sub SetHostSystemDelay(ByVal p_tUnit As DELAY_UNIT_T, ByVal p_nValue As UInt16, ByVal p_bState As Boolean)

        If m_tDelaySettings Is Nothing Then
            Exit Sub
        End If

        m_tDelaySettings.SetHostSystemDelay(p_tUnit, p_nValue, p_bState)

    End Sub

    Public Sub UpdCtrlsHostSystem()

        ' In multi-supervision mode the name label is disabled, so clicking it cannot open the
        ' rename dialog.
        If Main.CurrHostSystemType = DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION Then

            If Me.lblName.Enabled Then
                Me.lblName.Enabled = False
            End If

        Else

            If Not Me.lblName.Enabled Then
                Me.lblName.Enabled = True
            End If

        End If

        ' Only one dialog is updated, checked in the order delay, PEQ, test signal.
        If Not (Me.m_tDelaySettings Is Nothing) Then
            Me.m_tDelaySettings.UpdCtrlsHostSystem()
        ElseIf Not (Me.m_tPEQSettings Is Nothing) Then
            Me.m_tPEQSettings.UpdCtrlsHostSystem()
        ElseIf Not (Me.m_tTestSignal Is Nothing) Then
            Me.m_tTestSignal.UpdCtrlsHostSystem()
        End If

    End Sub

    ''' <summary>
    ''' Writes an indicated volume and mute into the model and refreshes both controls; the guard
    ''' set by the caller blocks the trackbar event this raises.
    ''' </summary>
    Private Sub OnIndOutVolume(ByVal p_nVolume As Short, ByVal p_nMute As Byte)

        Me.m_tAudioOutput.m_tVolume.m_nLevel = p_nVolume
        Me.m_tAudioOutput.m_tVolume.m_bMute = CBool(p_nMute)

        UpdCtrlsVolume()
        UpdCtrlMute()

    End Sub

    ''' <summary>
    ''' Sends the trackbar value to the matrix. p_bValueCheck is True during dragging and False for
    ''' mouse-up or Enter, which always send the final value.
    ''' </summary>
    Private Sub SetMatrixVolume(ByVal p_bValueCheck As Boolean)

        If m_bActionInProgr Then
            Exit Sub
        End If

        m_bActionInProgr = True

        SetTextVolume(Me.oTrackBar.Value.ToString)

        If Me.oTrackBar.Value = Me.m_tAudioOutput.m_tVolume.m_nLevel Then
            m_bActionInProgr = False
            Exit Sub
        End If

        ' Throttles dragging in the lower range: with a stored -30 and trackbar -28 the difference
        ' 2 is below 3 and -28 is below -10, so nothing is sent; at -5 against -4 it is sent.
        ' Mouse-up sends any skipped step.
        If p_bValueCheck AndAlso _
            (Math.Abs(Me.oTrackBar.Value - Me.m_tAudioOutput.m_tVolume.m_nLevel) < 3 And _
                Me.oTrackBar.Value < -10) Then

            m_bActionInProgr = False
            Exit Sub

        End If

        If Me.m_bConnected Then

            ' Mute is sent unchanged from the model because this path changes only the level.
            If XX3XXXMatrixDriverApi.SetOutVolume(Me.m_tAudioOutput.m_nIndex, Me.oTrackBar.Value, _
                                           Me.m_tAudioOutput.m_tVolume.m_bMute) Then

                If Me.m_tComType = COM_TYPE_T.COM_TYPE_RS232 Then
                    OnIndOutVolume(Me.oTrackBar.Value, _
                                    Convert.ToByte(Me.m_tAudioOutput.m_tVolume.m_bMute))
                End If

            Else

                ' On driver failure the trackbar and text go back to the stored level; the guard
                ' is still set, so the ValueChanged this raises sends nothing.
                Me.oTrackBar.Value = Me.m_tAudioOutput.m_tVolume.m_nLevel
                SetTextVolume(Me.m_tAudioOutput.m_tVolume.m_nLevel.ToString)

            End If

        Else
            ' Offline, the level is only stored and is sent later by whatever pushes the model to
            ' the matrix.
            Me.m_tAudioOutput.m_tVolume.m_nLevel = Me.oTrackBar.Value
        End If

        m_bActionInProgr = False

    End Sub

    Private Sub oTrackBar_ValueChanged(ByVal sender As Object, _
                                              ByVal value As Decimal) Handles oTrackBar.ValueChanged
        SetMatrixVolume(True)
    End Sub

    Private Sub oTrackBar_MouseUp(ByVal sender As Object, _
                                              ByVal e As System.Windows.Forms.MouseEventArgs) Handles oTrackBar.MouseUp
        SetMatrixVolume(False)
    End Sub

    Private Function IsVolumeValid(ByVal p_nMinValue As Short, ByVal p_nMaxValue As Short, ByVal p_nStep As Short) As Boolean

        Dim bRes As Boolean = False

        Try

            ' A non-numeric entry or a number outside the Short range throws and is reported
            ' through the catch block with the exception message.
            Dim nValue As Short = Short.Parse(Me.txtVolume.Text)

            If nValue < p_nMinValue Or nValue > p_nMaxValue Then
                Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidVolumeBetweenErrTxt.Replace("%sVolume%", _
                                                                        nValue.ToString).Replace("%sMinValue%", _
                                                                                                 p_nMinValue.ToString).Replace("%sMaxValue%", _
                                                                                                                               p_nMaxValue.ToString))
                ' Leaves bRes False after the range message, so the caller restores the text box.
                Exit Try
            End If

            bRes = True

        Catch ex As Exception

            Misc.ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidVolumeErrTxt.Replace("%sVolume%", _
                                                                                           Me.txtVolume.Text).Replace("%sDetail%", _
                                                                                                                      ex.Message.ToString))

        End Try

        Return bRes

    End Function

    Private Sub txtVolume_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtVolume.KeyPress

        ' Acts only on Enter (character 13); other keys just edit the text box.
        If CChar(e.KeyChar) <> ChrW(13) Then
            Exit Sub
        End If

        If IsVolumeValid(-60, 10, 1) Then
            ' Setting the trackbar fires ValueChanged with the throttle, so the explicit
            ' unthrottled call after it makes sure the typed value is sent.
            Me.oTrackBar.Value = Convert.ToInt32(Me.txtVolume.Text)
            SetMatrixVolume(False)
        Else
            SetTextVolume(Me.m_tAudioOutput.m_tVolume.m_nLevel.ToString)
        End If

    End Sub

    Private Sub txtVolume_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVolume.Leave
        ' Leaving the box without Enter throws away the typed text and shows the stored level
        ' again.
        SetTextVolume(Me.m_tAudioOutput.m_tVolume.m_nLevel.ToString)
    End Sub

    Private Sub chkMute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMute.Click

        ' A click during another update is undone by copying the stored mute state back onto the
        ' check box.
        If m_bActionInProgr Then
            UpdCtrlMute()
            Exit Sub
        End If

        m_bActionInProgr = True

        If m_bConnected Then

            ' Sends the current trackbar level together with the new check state; on failure the
            ' check box is reset from the model.
            If XX3XXXMatrixDriverApi.SetOutVolume(Me.m_tAudioOutput.m_nIndex, Me.oTrackBar.Value, _
                                           Me.chkMute.Checked) Then

                If Me.m_tComType = COM_TYPE_T.COM_TYPE_RS232 Then
                    OnIndOutVolume(Me.oTrackBar.Value, _
                                    Convert.ToByte(Me.chkMute.Checked))
                End If

            Else

                UpdCtrlMute()

            End If

        Else
            Me.m_tAudioOutput.m_tVolume.m_bMute = Me.chkMute.Checked
        End If

        m_bActionInProgr = False

    End Sub

    Private Function IsDefValuePEQ() As Boolean

        ' Five bands, 0 to 4, are checked; the PEQ counts as default only when every gain is zero,
        ' and other band settings are not compared.
        For i As Byte = 0 To 4

            If Me.m_tAudioOutput.m_tPEQ.m_tPEQBands(i).m_nGain <> 0 Then
                Return False
            End If

        Next

        Return True

    End Function

    Private Sub btnPEQ_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPEQ.Click

        m_tPEQSettings = New PEQSettings(Me.m_tAudioOutput.m_nIndex, m_tLanguage, _
                                        Me.m_bConnected, Me.m_tAudioOutput.m_tPEQ)

        ' The tab page is told the PEQ window for this output is open before the modal dialog and
        ' closed after it, in that order.
        Main.TabPageControl.OnIndEntitySettingsWindowState(Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_OUT_PEQ, Me.m_tAudioOutput.m_nIndex, True)
        Me.m_tPEQSettings.ShowDialog()
        Main.TabPageControl.OnIndEntitySettingsWindowState(Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_OUT_PEQ, Me.m_tAudioOutput.m_nIndex, False)

        If Not (Me.m_tPEQSettings Is Nothing) Then
            Me.m_tAudioOutput.m_tPEQ.Initialize(Me.m_tPEQSettings.GetAudioOutputPEQParams())
            Me.m_tPEQSettings.Dispose()
            Me.m_tPEQSettings = Nothing
        End If

        UpdCtrlsDefaultPEQ()

    End Sub

    Private Function IsDefValueDelay() As Boolean
        ' Delay counts as default when its state flag is off, whatever value it holds.
        If Me.m_tAudioOutput.m_tDelay.m_bState Then
            Return False
        End If
        Return True
    End Function

    Private Sub btnDelay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelay.Click

        m_tDelaySettings = New DelaySettings(Me.m_tAudioOutput.m_nIndex, m_tLanguage, Me.m_bConnected, _
                                             Me.m_tAudioOutput.m_tDelay)

        Main.TabPageControl.OnIndEntitySettingsWindowState(Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_OUT_DELAY, Me.m_tAudioOutput.m_nIndex, True)
        Me.m_tDelaySettings.ShowDialog()
        Main.TabPageControl.OnIndEntitySettingsWindowState(Main.WINDOWS_SETTINGS_ENTITY_TYPE_T.WINDOWS_SETTINGS_ENTITY_OUT_DELAY, Me.m_tAudioOutput.m_nIndex, False)

        If Not (Me.m_tDelaySettings Is Nothing) Then
            Me.m_tAudioOutput.m_tDelay.Initialize(Me.m_tDelaySettings.GetParams())
            Me.m_tDelaySettings.Dispose()
            Me.m_tDelaySettings = Nothing
        End If

        UpdCtrlsDefaultDelay()

    End Sub

    Private Function IsDefTestSignal() As Boolean
        If Me.m_tAudioOutput.m_tSignalTestState = SIGNAL_TEST_STATE_T.STS_OFF Then
            Return True
        End If
        Return False
    End Function

    Private Sub btnTestSignal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTestSignal.Click

        m_tTestSignal = New TestSignal(Me.m_tAudioOutput.m_nIndex, m_tLanguage, Me.m_bConnected, _
                                       Me.m_tAudioOutput.m_tSignalTestState)

        ' Unlike PEQ and delay, the tab page is not told about this window.
        Me.m_tTestSignal.ShowDialog()

        If Not (Me.m_tTestSignal Is Nothing) Then
            Me.m_tAudioOutput.m_tSignalTestState = Me.m_tTestSignal.GetParams()
            Me.m_tTestSignal.Dispose()
            Me.m_tTestSignal = Nothing
        End If

        UpdCtrlsDefaultTestSignal()

    End Sub

    Private Sub SetMatrixOutName(ByVal p_sName As String)

        Dim bName As Boolean = True

        If m_bActionInProgr Then
            Exit Sub
        End If

        ' An unchanged name is neither sent nor stored.
        If String.Compare(p_sName, Me.m_tAudioOutput.m_sName) = 0 Then
            Exit Sub
        End If

        If Me.m_bConnected Then

            m_bActionInProgr = True

            ' The driver receives the index plus one here, while the volume calls pass the index
            ' as stored.
            If Not XX3XXXMatrixDriverApi.SetOutName(Me.m_tAudioOutput.m_nIndex + 1, p_sName) Then
                ' If the call fails, the old name stays, and UpdCtrlName below puts the label back
                ' to it.
                bName = False
            End If

            m_bActionInProgr = False

        End If

        If bName Then

            Me.m_tAudioOutput.m_sName = p_sName
            Me.m_tAudioOutput.m_sNameDisplayTxt = GetNameDisplayTxt(p_sName, Me.lblName)

        End If

        UpdCtrlName()

    End Sub

    Private Sub lblName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblName.Click

        Dim sName As String = ""
        ' The caption comes from grpOutput, so the capture dialog shows the same numbered output
        ' title.
        Dim oCapture As New NameCapture(Me.grpOutput.Text, Me.m_tAudioOutput.m_sName, Me.m_tLanguage, 16, 7, True)

        oCapture.ShowDialog()
        ' SetMatrixOutName runs only when GetName reports a name; the dialog is disposed in either
        ' case.
        If oCapture.GetName(sName) Then
            SetMatrixOutName(sName)
        End If

        oCapture.Dispose()
    End Sub

    Private Sub lblName_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblName.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub lblName_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblName.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

#End Region


End Class
