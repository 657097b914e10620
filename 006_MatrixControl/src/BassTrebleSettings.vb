' A dialog for viewing and changing the bass and treble levels of one audio input. It keeps the
' levels from when it opened, for Reset, and a current set, which GetParams returns. Moving a
' trackbar sends both levels to the matrix driver when connected, and the current set is updated
' only if the call succeeds; when not connected, only the current set changes. The text boxes
' commit only on Enter: a valid entry moves the trackbar, whose ValueChanged handler does the
' update. Under the multi-supervision host system type, all four level controls are disabled.
Imports Common.GlobalDefs
Imports Common.GlobalDefs.LANGUAGE_T
Imports Common.Misc


Public Class BassTrebleSettings
    ''' <summary>
    ''' Zero-based input index, passed to the driver as is and shown to the user plus one.
    ''' </summary>
    Private m_nInIndex As Byte = 0
    ''' <summary>
    ''' Guard that makes the ValueChanged handlers ignore calls made while either handler is still
    ''' running.
    ''' </summary>
    Private m_bActionInProgr As Boolean = False
    ''' <summary>
    ''' When False, level changes are only stored here and the driver is never called.
    ''' </summary>
    Private m_bConnected As Boolean = False
    ''' <summary>
    ''' Levels at construction, used by Reset.
    ''' </summary>
    Private m_tOriginBassTreble As Common.XX3XXXDefs.BASS_TREBLE_T
    Private m_tCurrentBassTreble As Common.XX3XXXDefs.BASS_TREBLE_T
    ''' <summary>
    ''' Used only to measure button captions in InitCtls, which disposes it, so it must not be used
    ''' after construction.
    ''' </summary>
    Private m_tGraphics As Drawing.Graphics = Me.CreateGraphics()
    Private m_tLanguage As Common.GlobalDefs.LANGUAGE_T
    Private m_tTranslations As AudioInputTranslations = Nothing

    ''' <summary>
    ''' InitCtls runs before UpdCtrls so captions and button sizes are set before the controls get
    ''' their level values.
    ''' </summary>
    Public Sub New(ByVal p_nInIndex As Byte, ByVal p_tLanguage As LANGUAGE_T, ByVal p_bConnected As Boolean, ByVal p_tBassTreble As Common.XX3XXXDefs.BASS_TREBLE_T)
        InitializeComponent()

        m_nInIndex = p_nInIndex
        m_bConnected = p_bConnected
        m_tOriginBassTreble.Initialize(p_tBassTreble)
        m_tCurrentBassTreble.Initialize(m_tOriginBassTreble)
        m_tLanguage = p_tLanguage
        m_tTranslations = AudioInputTranslations.GetInstance(p_tLanguage)
        InitCtls()
        UpdCtrls()
        UpdCtrlsHostSystem()
    End Sub
    ''' <summary>
    ''' Returns the levels as last accepted, after driver success when connected.
    ''' </summary>
    Public Function GetParams() As Common.XX3XXXDefs.BASS_TREBLE_T
        Return m_tCurrentBassTreble
    End Function
    ''' <summary>
    ''' Stores levels reported by the host system without calling the driver. UpdCtrls then sets the
    ''' trackbars; if ValueChanged fires, the value already equals the stored level, so the handler
    ''' only refreshes the text.
    ''' </summary>
    Public Sub SetHostSystemBassTreble(ByVal p_nBass As Short, ByVal p_nTreble As Short)
        m_tCurrentBassTreble.m_nBass = p_nBass
        m_tCurrentBassTreble.m_nTreble = p_nTreble
        UpdCtrls()
    End Sub
    ''' <summary>
    ''' Each Enabled property is written only when it differs from the wanted state.
    ''' </summary>
    Public Sub UpdCtrlsHostSystem()
        If (Main.CurrHostSystemType = Common.XX3XXXDefs.DN3816_HOST_SYSTEM_TYPE_T.DN3816_HOST_SYSTEM_MULTIDNSUPERVISION) Then
            If (oBassLevelTrackBar.Enabled) Then
                oBassLevelTrackBar.Enabled = False
            End If
            If (txtBass.Enabled) Then
                txtBass.Enabled = False
            End If
            If (oTrebleLevelTrackBar.Enabled) Then
                oTrebleLevelTrackBar.Enabled = False
            End If
            If (txtTreble.Enabled) Then
                txtTreble.Enabled = False
            End If
        Else
            If (Not oBassLevelTrackBar.Enabled) Then
                oBassLevelTrackBar.Enabled = True
            End If
            If (Not txtBass.Enabled) Then
                txtBass.Enabled = True
            End If
            If (Not oTrebleLevelTrackBar.Enabled) Then
                oTrebleLevelTrackBar.Enabled = True
            End If
            If (Not txtTreble.Enabled) Then
                txtTreble.Enabled = True
            End If
        End If
    End Sub
    Private Sub InitCtls()
        ' For input index 0, "%sInIndex%" becomes "1", followed by the bass and treble labels.
        Me.Text = m_tTranslations.m_sIn_i_Txt.Replace("%sInIndex%", (m_nInIndex + 1).ToString) + ": " + m_tTranslations.m_sBassTxt + "/" + m_tTranslations.m_sTrebleTxt
        lblBass.Text = m_tTranslations.m_sBassTxt
        lblTreble.Text = m_tTranslations.m_sTrebleTxt
        btnReset.UseVisualStyleBackColor = True
        btnReset.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        btnReset.Text = m_tTranslations.m_sResetTxt
        btnClose.UseVisualStyleBackColor = True
        btnClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        btnClose.Text = m_tTranslations.m_sCloseTxt
        '
        ' Resize buttons
        '
        Dim nButtonsHorizMargin As Integer = 20
        Dim nButtonsVertMargin As Integer = 10
        ' Both buttons get the same size: the widest caption plus 20 and the tallest plus 10.
        Dim tTextSize As SizeF = m_tGraphics.MeasureString(btnReset.Text, btnReset.Font)
        Dim nButtonWidth As Integer = Fix(tTextSize.Width) + nButtonsHorizMargin
        Dim nButtonHeight As Integer = Fix(tTextSize.Height) + nButtonsVertMargin
        tTextSize = m_tGraphics.MeasureString(btnClose.Text, btnClose.Font)
        ' The Graphics object is disposed here, after its last measurement.
        m_tGraphics.Dispose()
        nButtonWidth = Math.Max(nButtonWidth, Fix(tTextSize.Width) + nButtonsHorizMargin)
        nButtonHeight = Math.Max(nButtonHeight, Fix(tTextSize.Height) + nButtonsVertMargin)
        Dim nButtonsSpacer As Integer = 5
        ' Centres the pair of buttons with a 5-pixel gap; for a 300-wide form and 80-wide buttons,
        ' (300 - 160 - 5) / 2 = 67.5, which rounds to 68 on assignment to Integer.
        Dim nButtonStartX As Integer = (Me.Size.Width - 2 * nButtonWidth - nButtonsSpacer) / 2
        btnReset.Size = New Size(nButtonWidth, nButtonHeight)
        btnReset.Location = New Point(nButtonStartX, btnReset.Location.Y)
        btnClose.Size = New Size(nButtonWidth, nButtonHeight)
        btnClose.Location = New Point(btnReset.Location.X + btnReset.Size.Width + nButtonsSpacer, btnClose.Location.Y)

        ' Set back color to dialog form color
        For Each tCtrl As Control In Controls
            ' Controls added to the form later would not get this colour.
            tCtrl.BackColor = BackColor
        Next tCtrl
    End Sub


    Private Sub UpdCtrls()
        ' Each trackbar is set before its text box.
        oBassLevelTrackBar.Value = m_tCurrentBassTreble.m_nBass
        txtBass.Text = m_tCurrentBassTreble.m_nBass.ToString
        oTrebleLevelTrackBar.Value = m_tCurrentBassTreble.m_nTreble
        txtTreble.Text = m_tCurrentBassTreble.m_nTreble.ToString
    End Sub
    Private Sub txtBass_Leave(sender As Object, e As System.EventArgs) Handles txtBass.Leave
        ' Leaving without Enter discards the typed text and shows the stored level again.
        txtBass.Text = m_tCurrentBassTreble.m_nBass.ToString
    End Sub
    Private Sub txtTreble_Leave(sender As Object, e As System.EventArgs) Handles txtTreble.Leave
        txtTreble.Text = m_tCurrentBassTreble.m_nTreble.ToString
    End Sub
    Private Sub txtBass_KeyPress(sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBass.KeyPress
        ' Only Enter commits; other keys just edit the text.
        If e.KeyChar <> vbCr Then Return
        ' Accepted bass range is -18 to 18.
        If (IsBassLevelValid(-18, 18, 1)) Then
            ' The driver update happens in oBassLevelTrackBar_ValueChanged, triggered by this
            ' assignment.
            oBassLevelTrackBar.Value = Convert.ToInt32(txtBass.Text)
        Else
            txtBass.Text = m_tCurrentBassTreble.m_nBass.ToString
        End If
    End Sub
    Private Sub txtTreble_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTreble.KeyPress
        If e.KeyChar <> vbCr Then Return
        If (IsTrebleLevelValid(-18, 18, 1)) Then
            oTrebleLevelTrackBar.Value = Convert.ToInt32(txtTreble.Text)
        Else
            txtTreble.Text = m_tCurrentBassTreble.m_nTreble.ToString
        End If
    End Sub
    ''' <summary>
    ''' Short.Parse throws on non-numeric text or values outside Short, such as "40000", which gives
    ''' the message with the exception detail. A parsed value outside the range, such as "20", gives
    ''' the between-limits message, and Exit Try skips setting bValid.
    ''' </summary>
    Private Function IsBassLevelValid(ByVal p_nMinLevel As Short, ByVal p_nMaxLevel As Short, ByVal p_nStep As Short) As Boolean
        Dim bValid As Boolean = False
        Try
            Dim nLevel As Short = Short.Parse(txtBass.Text)
            If ((nLevel < p_nMinLevel) Or (nLevel > p_nMaxLevel)) Then
                ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidBassLevelBetweenErrTxt.Replace("%sBassLevel%", nLevel.ToString).Replace("%sMinValue%", p_nMinLevel.ToString).Replace("%sMaxValue%", p_nMaxLevel.ToString))
                Exit Try
            End If
            bValid = True
        Catch ex As Exception
            ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidBassLevelErrTxt.Replace("%sBassLevel%", txtBass.Text).Replace("%sDetail%", ex.Message.ToString()))
        End Try
        Return bValid
    End Function
    ''' <summary>
    ''' Same checks as IsBassLevelValid, applied to txtTreble with the treble messages.
    ''' </summary>
    Private Function IsTrebleLevelValid(ByVal p_nMinLevel As Short, ByVal p_nMaxLevel As Short, ByVal p_nStep As Short) As Boolean
        Dim bValid As Boolean = False
        Try
            Dim nLevel As Short = Short.Parse(txtTreble.Text)
            If ((nLevel < p_nMinLevel) Or (nLevel > p_nMaxLevel)) Then
                ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidTrebleLevelBetweenErrTxt.Replace("%sTrebleLevel%", nLevel.ToString).Replace("%sMinValue%", p_nMinLevel.ToString).Replace("%sMaxValue%", p_nMaxLevel.ToString))
                Exit Try
            End If
            bValid = True
        Catch ex As Exception
            ShowErrMsgBox(m_tLanguage, m_tTranslations.m_sInvalidTrebleLevelErrTxt.Replace("%sTrebleLevel%", txtTreble.Text).Replace("%sDetail%", ex.Message.ToString()))
        End Try
        Return bValid
    End Function

    ''' <summary>
    ''' If the new value equals the stored bass, it stops after refreshing the text. Otherwise it
    ''' sends the new bass with the stored treble, because the driver call sets both together. If
    ''' the call fails, the stored bass keeps its old value while the trackbar shows the new one.
    ''' </summary>
    Private Sub oBassLevelTrackBar_ValueChanged(sender As System.Object, value As Decimal) Handles oBassLevelTrackBar.ValueChanged
        If m_bActionInProgr Then Return
        m_bActionInProgr = True
        ' Relies on implicit conversion of the trackbar value to text.
        txtBass.Text = oBassLevelTrackBar.Value
        If (oBassLevelTrackBar.Value = m_tCurrentBassTreble.m_nBass) Then
            m_bActionInProgr = False
            Return
        End If
        If m_bConnected Then
            If Common.XX3XXXMatrixDriverApi.SetInBassTrebleLevel(m_nInIndex, oBassLevelTrackBar.Value, m_tCurrentBassTreble.m_nTreble) Then
                m_tCurrentBassTreble.m_nBass = oBassLevelTrackBar.Value
            End If
        Else
            m_tCurrentBassTreble.m_nBass = oBassLevelTrackBar.Value
        End If
        m_bActionInProgr = False
    End Sub
    ''' <summary>
    ''' Mirrors the bass handler: it sends the stored bass with the new treble and keeps the new
    ''' treble only if the driver call succeeds or no connection is used.
    ''' </summary>
    Private Sub oTrebleLevelTrackBar_ValueChanged(sender As System.Object, value As Decimal) Handles oTrebleLevelTrackBar.ValueChanged
        If m_bActionInProgr Then Return
        m_bActionInProgr = True
        txtTreble.Text = oTrebleLevelTrackBar.Value
        If (oTrebleLevelTrackBar.Value = m_tCurrentBassTreble.m_nTreble) Then
            m_bActionInProgr = False
            Return
        End If
        If m_bConnected Then
            If Common.XX3XXXMatrixDriverApi.SetInBassTrebleLevel(m_nInIndex, m_tCurrentBassTreble.m_nBass, oTrebleLevelTrackBar.Value) Then
                m_tCurrentBassTreble.m_nTreble = oTrebleLevelTrackBar.Value
            End If
        Else
            m_tCurrentBassTreble.m_nTreble = oTrebleLevelTrackBar.Value
        End If
        m_bActionInProgr = False
    End Sub
    Private Sub btnClose_Click(sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Closing keeps the current levels, which the caller can still read through GetParams.
        Close()
    End Sub
    Private Sub btnReset_Click(sender As Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Each assignment can trigger its ValueChanged handler, so when connected, bass and treble
        ' are restored through two separate driver calls.
        oBassLevelTrackBar.Value = m_tOriginBassTreble.m_nBass
        oTrebleLevelTrackBar.Value = m_tOriginBassTreble.m_nTreble
    End Sub

End Class
